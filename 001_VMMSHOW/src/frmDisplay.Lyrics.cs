/*
 * Lays out pnlTitle2, pnlData2, pnlLyrics2 and picBoxD for display modes 1 to 4, and loads each
 * side's lyrics into either a timed LrcView or a web pane. PublishLyrics starts a numbered request
 * and gives each side its own token. It prefers parsed LRC lyrics; otherwise it sends HTML files
 * directly, and sends RTF, DOCX, text and notes through background HTML conversions.
 * PostLyricsResult applies those results on the UI thread only while their token is still current.
 * A stopwatch clock started by DoScrollLyrics drives TimerLyrics, which scrolls each visible web
 * pane in step with playback. Right-click handlers set the public language, the display mode and
 * the LRC lead offset, writing the last two to the ini file.
 */
using Infragistics.Win;
using Infragistics.Win.Misc;
using Infragistics.Win.UltraWinEditors;
using Infragistics.Win.UltraWinTabControl;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using Microsoft.Web.WebView2.Core;
using Microsoft.Web.WebView2.WinForms;
using SautinSoft;
using Switch;
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Drawing;
using System.Drawing.Imaging;
using System.Globalization;
using System.Runtime.CompilerServices;
using System.Threading.Tasks;
using System.Windows.Forms;
using TenTec.Windows.iGridLib;
using VMMSHOW;
using static System.Math;

namespace VMMSHOW
{
	public partial class frmDisplay : Form
	{
		/// <summary>
		/// All positions are taken from the form's horizontal center. Modes 1 and 3 center the
		/// title; modes 2 and 4 place it 30 px left of center and put the lyrics panel 5 px right
		/// of center. Modes 3 and 4 also show picBoxD. Any other mode value changes nothing.
		/// Example: Width 1920 at scale 1.0 gives center 960 and title width 480, so mode 1 sets
		/// Left 720 and mode 2 sets Left 960 - 480 - 30 = 450.
		/// </summary>
		private void DisplayFormatHeb()
		{
			int center = (int)Round(Width / 2.0);
			switch (Module1.iModeCurrent)
			{
			case 1:
				pnlTitle2.Width = (int)Round(480f * ScreenScaleFactor);
				pnlTitle2.Left = (int)Round(center - pnlTitle2.Width / 2.0);
				pnlTitle2.Top = 150;
				pnlTitle1.Visible = false;
				pnlTitle2.Visible = true;
				pnlData2.Left = pnlTitle2.Left;
				// The data panel follows the title with a 3 px gap, so the title's Top and Height
				// must be set before this line.
				pnlData2.Top = checked(pnlTitle2.Top + pnlTitle2.Height + 3);
				pnlData1.Visible = false;
				pnlData2.Visible = true;
				pnlLyrics1.Visible = false;
				pnlLyrics2.Visible = false;
				picBoxD.Visible = false;
				break;
			case 2:
				pnlTitle2.Width = (int)Round(480f * ScreenScaleFactor);
				pnlTitle2.Left = center - pnlTitle2.Width - 30;
				pnlTitle2.Top = 150;
				pnlTitle1.Visible = false;
				pnlTitle2.Visible = true;
				pnlData2.Left = pnlTitle2.Left;
				pnlData2.Top = checked(pnlTitle2.Top + pnlTitle2.Height + 3);
				pnlData1.Visible = false;
				pnlData2.Visible = true;
				pnlLyrics2.Top = 15;
				pnlLyrics2.Width = (int)Round(500f * ScreenScaleFactor);
				pnlLyrics2.Left = checked(center + 5);
				// Top is set first because the height is derived from it, so the panel stretches
				// down to the bottom bar.
				pnlLyrics2.Height = GetLyricsHeight(pnlLyrics2.Top);
				pnlLyrics1.Visible = false;
				pnlLyrics2.Visible = true;
				picBoxD.Visible = false;
				break;
			case 3:
				pnlTitle2.Width = (int)Round(480f * ScreenScaleFactor);
				pnlTitle2.Left = (int)Round(center - pnlTitle2.Width / 2.0);
				pnlTitle2.Top = 15;
				pnlTitle1.Visible = false;
				pnlTitle2.Visible = true;
				pnlData2.Left = pnlTitle2.Left;
				pnlData2.Top = checked(pnlTitle2.Top + pnlTitle2.Height + 3);
				pnlData1.Visible = false;
				pnlData2.Visible = true;
				pnlLyrics1.Visible = false;
				pnlLyrics2.Visible = false;
				// The picture is centered in mode 3. In mode 4 it sits left of center, mirroring
				// the lyrics panel on the right.
				picBoxD.Left = checked((int)Round(center - picBoxD.Width / 2.0));
				picBoxD.Top = (int)Round(290f * ScreenScaleFactor);
				picBoxD.Visible = true;
				break;
			case 4:
				pnlTitle2.Width = (int)Round(480f * ScreenScaleFactor);
				pnlTitle2.Left = center - pnlTitle2.Width - 30;
				pnlTitle2.Top = 15;
				pnlTitle1.Visible = false;
				pnlTitle2.Visible = true;
				pnlData2.Left = pnlTitle2.Left;
				pnlData2.Top = checked(pnlTitle2.Top + pnlTitle2.Height + 3);
				pnlData1.Visible = false;
				pnlData2.Visible = true;
				pnlLyrics2.Top = 15;
				pnlLyrics2.Width = (int)Round(500f * ScreenScaleFactor);
				pnlLyrics2.Left = checked(center + 5);
				pnlLyrics2.Height = GetLyricsHeight(pnlLyrics2.Top);
				pnlLyrics1.Visible = false;
				pnlLyrics2.Visible = true;
				picBoxD.Left = checked(center - picBoxD.Width - 5);
				picBoxD.Top = (int)Round(290f * ScreenScaleFactor);
				picBoxD.Visible = true;
				break;
			}
		}

		/// <summary>
		/// Fills the space below topPosition: client height, less the bottom panel when it is
		/// visible, less the top, less a 5 px margin. Example: client 1080, a visible 100 px bottom
		/// panel and top 15 give 1080 - 100 - 15 - 5 = 960.
		/// </summary>
		private int GetLyricsHeight(int topPosition)
		{
			int iHeight = ClientRectangle.Height;
			if (pnlBottom.Visible)
			{
				iHeight -= pnlBottom.Height;
			}
			return checked(iHeight - topPosition - 5);
		}

		private void TimerAnnounce_Tick(object sender, EventArgs e)
		{
			// The flag is set and the timer disabled before any layout work, so the mode and
			// layout are applied once per flag reset, even if this method is entered again.
			if (bAnnounceCurtain)
			{
				return;
			}
			bAnnounceCurtain = true;
			TimerAnnounce.Enabled = false;
			try
			{
				DisplaySetMode();
				DisplayFormat();
			}
			catch (Exception ex)
			{
				// Layout failures are logged and not rethrown, so one tick error does not escape
				// the timer event.
				LogTickError(ex);
			}
		}

		private void PublishLyrics(string filename = "")
		{
			// The key is the scale factor in invariant culture. A call whose key equals the last
			// stored key returns without republishing anything.
			string sPublishKey = ScreenScaleFactor.ToString(CultureInfo.InvariantCulture);
			if ((_lyricsPublishKey ?? "") == (sPublishKey ?? ""))
			{
				Module1.ShowDebug("PublishLyrics(): unchanged");
				return;
			}
			_lyricsPublishKey = sPublishKey;
			Module1.ShowDebug("PublishLyrics()");
			if (lyricsPane1 != null)
			{
				// Zoom is never set below 1.0, so screens under 100% scaling render at normal
				// size.
				lyricsPane1.Zoom = Math.Max(1.0, ScreenScaleFactor);
				lyricsPane2.Zoom = Math.Max(1.0, ScreenScaleFactor);
			}
			// Bumping the request number makes every conversion still running for an older request
			// stale, since its token no longer matches the side's current token. Each side gets its
			// own token, such as "1#7" and "2#7".
			_lyricsRequest = checked(_lyricsRequest + 1);
			_lyricsToken1 = "1#" + _lyricsRequest;
			_lyricsToken2 = "2#" + _lyricsRequest;
			// Both rich text boxes and the valid flag are reset before either side is rebuilt, so
			// nothing from the previous song survives.
			rText1.Clear();
			rText2.Clear();
			bLyricsValid = false;
			LrcLyrics lrcEng = GetDisplayLrc(bHebrew: false);
			LrcLyrics lrcHeb = GetDisplayLrc(bHebrew: true);
			// ShowLrc runs for both sides first, so each side's LrcView or web browser is made
			// visible before PublishLyricsPane fills the web panes.
			ShowLrc(bHebrew: false, lrcEng);
			ShowLrc(bHebrew: true, lrcHeb);
			// The non-short-circuit OR marks lyrics valid when any file or notes flag is set, or
			// when either side parsed as timed LRC.
			if (Module1.oDisplay.LyricsFile | Module1.oDisplay.hLyricsFile | Module1.oDisplay.Notes | Module1.oDisplay.hNotes | lrcEng != null | lrcHeb != null)
			{
				bLyricsValid = true;
			}
			PublishLyricsPane(bHebrew: false, lrcEng, _lyricsToken1);
			PublishLyricsPane(bHebrew: true, lrcHeb, _lyricsToken2);
			// HasLyrics is only set to true here; this method never clears it.
			if (bLyricsValid)
			{
				Module1.oDisplay.HasLyrics = true;
			}
		}

		/// <summary>
		/// Priority per side: parsed LRC needs nothing here; then a ready lyrics file, chosen by
		/// extension; then notes text; otherwise the pane is cleared. HTML files load directly. RTF
		/// and DOCX are converted on a worker thread. TXT and LRC go through PublishPlainLyrics.
		/// Other extensions leave the pane blank.
		/// </summary>
		private void PublishLyricsPane(bool bHebrew, LrcLyrics lrc, string sToken)
		{
			LyricsWebPane pane = ((!bHebrew) ? lyricsPane1 : lyricsPane2);
			RichTextBox rtbLyrics = ((!bHebrew) ? rText1 : rText2);
			bool bLyricsFile = (bHebrew ? Module1.oDisplay.hLyricsFile : Module1.oDisplay.LyricsFile);
			string sDoc = ((!bHebrew) ? Module1.oDisplay.LyricsDoc : Module1.oDisplay.hLyricsDoc) ?? "";
			bool bNotes = (bHebrew ? Module1.oDisplay.hNotes : Module1.oDisplay.Notes);
			string sSidePrefix = (bHebrew ? "H-" : "");
			if (lrc != null)
			{
				// LRC lyrics are rendered by LrcView, not into the web pane.
				return;
			}
			if (bLyricsFile && FileReady(sDoc))
			{
				// Lowering once makes every extension test below case-insensitive.
				string sDocLower = sDoc.ToLower();
				if (sDocLower.EndsWith(".htm") | sDocLower.EndsWith(".html"))
				{
					try
					{
						pane.ShowFile(sDoc);
						// The pane is marked non-blank so a later ClearBrowser really clears it
						// instead of skipping.
						SetBrowserBlank(bHebrew, bBlank: false);
					}
					catch (Exception ex)
					{
						Module1.ShowDebug(sSidePrefix + "HTML Load Fail: " + ex.Message);
					}
				}
				else if (sDocLower.EndsWith(".rtf"))
				{
					// The RTF path blanks the pane before converting. Its failure HTML is empty,
					// so a faulted conversion leaves the pane blank.
					ClearBrowser(bHebrew);
					// Color name and scale are captured here so the worker reads plain values
					// rather than the controls.
					string locBackColor = rtbLyrics.BackColor.Name;
					float scale = ScreenScaleFactor;
					try
					{
						Task.Run(() => IfStillWanted(bHebrew, sToken, (System.Func<bool> wanted) => modLyrics.GetHtmlFromRtfFile(sDoc, locBackColor, bHebrew, scale, wanted)))
							.ContinueWith(delegate(Task<string> t)
							{
								PostLyricsResult(bHebrew, sToken, t, sSidePrefix + "RTF Task Faulted", "");  // apply only if this request is still current - see PostLyricsResult
							});
					}
					catch (Exception ex)
					{
						Module1.ShowDebug(sSidePrefix + "RTF Load Fail: " + ex.Message);
					}
				}
				else
				{
					if (sDocLower.EndsWith(".docx"))
					{
						string locBackColor = rtbLyrics.BackColor.Name;
						float scale = ScreenScaleFactor;
						if (bHebrew)
						{
							// DOCX shows a loading page at once; the Hebrew page is right-to-left
							// and uses the translated label text.
							SetBrowserHtml(bHebrew: true, "<html><body dir='rtl' style='background-color:" + locBackColor + "; color:white;'><h3>" + frmTranslate.Dictionary.lblHebLoading.Text + "</h3></body></html>");
						}
						else
						{
							SetBrowserHtml(bHebrew: false, "<html><body style='background-color:" + locBackColor + "; color:white;'><h3>Loading Lyrics...</h3></body></html>");
						}
						Task.Run(() => IfStillWanted(bHebrew, sToken, (System.Func<bool> wanted) => modLyrics.GetHtmlFromDocX(sDoc, locBackColor, bHebrew, scale, wanted)))
							.ContinueWith(delegate(Task<string> t)
							{
								PostLyricsResult(bHebrew, sToken, t, sSidePrefix + "DocX Task Faulted", bHebrew ? "" : "<html><body><h3 style='color:red;'>Error loading lyrics</h3></body></html>"); // apply only if this request is still current - see PostLyricsResult
							});
						return;
					}
					// An .lrc file reaches this branch only when GetDisplayLrc found no timed
					// lines in it, so it is shown as plain text.
					if (sDocLower.EndsWith(".txt") | sDocLower.EndsWith(".lrc"))
					{
						try
						{
							ClearBrowser(bHebrew);
							PublishPlainLyrics(bHebrew, modLyrics.ReadTextLyrics(sDoc), sToken);
						}
						catch (Exception ex)
						{
							Module1.ShowDebug(sSidePrefix + "TXT Load Fail: " + ex.Message);
						}
					}
					else
					{
						ClearBrowser(bHebrew);
					}
				}
			}
			else if (bNotes)
			{
				try
				{
					ClearBrowser(bHebrew);
					// Notes text takes the same RTF-to-HTML route as text files.
					PublishPlainLyrics(bHebrew, Conversions.ToString(bHebrew ? Module1.oDisplay.hNotesData : Module1.oDisplay.NotesData), sToken);
				}
				catch (Exception ex)
				{
					Module1.ShowDebug(sSidePrefix + "Notes Load Fail: " + ex.Message);
				}
			}
			else
			{
				ClearBrowser(bHebrew);
			}
		}

		/// <summary>
		/// Records per side whether the pane is blank. ClearBrowser reads this flag to skip
		/// redundant clears.
		/// </summary>
		private void SetBrowserBlank(bool bHebrew, bool bBlank)
		{
			if (bHebrew)
			{
				_browserBlank2 = bBlank;
			}
			else
			{
				_browserBlank1 = bBlank;
			}
		}

		// Put the browser into a true blank state (granular reset - per side).
		private void ClearBrowser(bool bHebrew)
		{
			// The skip is only correct while every call that shows content also updates the flag,
			// as SetBrowserHtml and the HTML-file path do.
			if (bHebrew ? _browserBlank2 : _browserBlank1)
			{
				return;  // already blank
			}
			if (bHebrew)
			{
				lyricsPane2.Clear();
			}
			else
			{
				lyricsPane1.Clear();
			}
			SetBrowserBlank(bHebrew, bBlank: true);
		}

		// Display an HTML body and track which resting state it left the browser in.
		// An empty body counts as a blank state.
		private void SetBrowserHtml(bool bHebrew, string sHtml)
		{
			if (bHebrew)
			{
				lyricsPane2.ShowHtml(sHtml);
			}
			else
			{
				lyricsPane1.ShowHtml(sHtml);
			}
			SetBrowserBlank(bHebrew, string.IsNullOrEmpty(sHtml));
		}

		// Async conversions capture the request token and do not run nor deliver if a newer
		// request has started.
		private string IfStillWanted(bool bHebrew, string sToken, System.Func<System.Func<bool>, string> convert)
		{
			// The token is checked twice: once before the conversion starts, and again through the
			// wanted callback, which the converter may poll while it runs.
			if (!LyricsStillWanted(bHebrew, sToken))
			{
				return null;  // superseded - delivers nothing
			}
			return convert(() => LyricsStillWanted(bHebrew, sToken));
		}

		private bool LyricsStillWanted(bool bHebrew, string sToken)
		{
			string sCurrentToken = (bHebrew ? _lyricsToken2 : _lyricsToken1);
			// A null current token is treated as empty, so it matches only an empty or null
			// sToken.
			if (sCurrentToken == null)
			{
				sCurrentToken = "";
			}
			return (sCurrentToken ?? "") == (sToken ?? "");
		}

		// Apply a background result only while it is still the current request - a stale
		// lyrics or song switch must not leak into the display (or crash on a disposed form).
		private void PostLyricsResult(bool bHebrew, string sToken, Task<string> t, string sFailDebug, string sFailHtml)
		{
			string sHtml = null;
			bool bFaulted = t.IsFaulted;
			if (bFaulted)
			{
				// The AggregateException's inner message is appended to the debug text, for
				// example "RTF Task Faulted: <message>".
				string sInnerError = ((t.Exception != null && t.Exception.InnerException != null) ? t.Exception.InnerException.Message : "");
				sFailDebug += ((!string.IsNullOrEmpty(sInnerError)) ? (": " + sInnerError) : "");
			}
			else
			{
				sHtml = t.Result;
			}
			try
			{
				// BeginInvoke needs a window handle, so a closed or not-yet-shown form drops the
				// result. The empty catch absorbs a BeginInvoke failure if the form closes between
				// this check and the call.
				if (IsDisposed || !IsHandleCreated)
				{
					return;
				}
				BeginInvoke(new Action(delegate
				{
					if (IsDisposed)
					{
						return;  // window closed after the worker finished
					}
					// The token is checked again on the UI thread, because a newer PublishLyrics
					// may have run after the worker finished.
					if (LyricsStillWanted(bHebrew, sToken))
					{
						if (bFaulted)
						{
							Module1.ShowDebug(sFailDebug);
							// With empty failure HTML, a fault is only logged and the pane keeps
							// whatever it showed.
							if (!string.IsNullOrEmpty(sFailHtml))
							{
								SetBrowserHtml(bHebrew, sFailHtml);
							}
						}
						else
						{
							SetBrowserHtml(bHebrew, sHtml);
						}
					}
				}));
			}
			catch (Exception)
			{
			}
		}

		// LrcView panes live alongside lyricsBrowser1/2 as siblings inside the same panels;
		// created lazily on first use.
		private void EnsureLrcViews()
		{
			// lrcView1 alone guards creation because both views are always created together below.
			if (lrcView1 != null)
			{
				return;
			}
			lrcView1 = new LrcView();
			lrcView1.Dock = DockStyle.Fill;
			lrcView1.Visible = false;
			lrcView1.ContextMenuStrip = RClickMenu;
			lrcView2 = new LrcView();
			lrcView2.Dock = DockStyle.Fill;
			lrcView2.Visible = false;
			lrcView2.ContextMenuStrip = RClickMenu;
			// The second view is right-to-left for the Hebrew side.
			lrcView2.RightToLeft = RightToLeft.Yes;
			pnlLyrics1.Controls.Add(lrcView1);
			pnlLyrics2.Controls.Add(lrcView2);
			// The saved lead offset is read from the Lyrics section of the ini file and clamped to
			// LrcOffsetMin..LrcOffsetMax, with LrcOffsetDefault used when the key is missing.
			_lrcOffsetMs = Math.Max(LrcOffsetMin, Math.Min(LrcOffsetMax, Module1.objQuamenoIni.GetInteger("Lyrics", "LrcOffsetMs", LrcOffsetDefault)));
			lrcView1.LeadMs = _lrcOffsetMs;
			lrcView2.LeadMs = _lrcOffsetMs;
			AddLrcTimingMenu();
		}

		// RClickMenu fly-out: set how far ahead the lyrics show.
		private void AddLrcTimingMenu()
		{
			// Guards against inserting the fly-out into RClickMenu more than once.
			if (mnuLrcTiming != null)
			{
				return;
			}
			mnuLrcTiming = new ToolStripMenuItem();
			mnuLrcTiming.DropDownItems.Add("Show lyrics earlier (+" + LrcOffsetStep + " ms)", null, delegate
			{
				// SetLrcOffset clamps the result, so repeated clicks stop at the range limits.
				SetLrcOffset(checked(_lrcOffsetMs + LrcOffsetStep));
			});
			mnuLrcTiming.DropDownItems.Add("Show lyrics later (-" + LrcOffsetStep + " ms)", null, delegate
			{
				SetLrcOffset(checked(_lrcOffsetMs - LrcOffsetStep));
			});
			mnuLrcTiming.DropDownItems.Add("Reset lyrics timing (+" + LrcOffsetDefault + " ms)", null, delegate
			{
				SetLrcOffset(LrcOffsetDefault);
			});
			// Stamp the shared RClickMenu colors onto the fly-out's items so the
			// sub-menu matches the rest of the right-click menu.
			foreach (ToolStripItem item in mnuLrcTiming.DropDownItems)
			{
				item.BackColor = RClickMenu.BackColor;
				item.ForeColor = RClickMenu.ForeColor;
			}
			mnuLrcTiming.DropDown.BackColor = RClickMenu.BackColor;
			UpdateLrcTimingText();
			// The fly-out goes just before ToolStripSeparator3, or at the end of the menu when
			// that separator is not in it.
			int iInsertAt = RClickMenu.Items.IndexOf(ToolStripSeparator3);
			if (iInsertAt < 0)
			{
				iInsertAt = RClickMenu.Items.Count;
			}
			RClickMenu.Items.Insert(iInsertAt, mnuLrcTiming);
		}

		private void UpdateLrcTimingText()
		{
			if (mnuLrcTiming != null)
			{
				// A non-negative value gets an explicit plus sign. For example, 250 reads "Lyrics
				// timing (+250 ms)", while -100 reads "Lyrics timing (-100 ms)".
				mnuLrcTiming.Text = "Lyrics timing (" + ((_lrcOffsetMs >= 0) ? "+" : "") + _lrcOffsetMs + " ms)";
			}
		}

		/// <summary>
		/// Clamps the value, pushes it to whichever views exist, refreshes the menu text and saves
		/// it. A failed write is logged quietly, not thrown.
		/// </summary>
		private void SetLrcOffset(int iMs)
		{
			_lrcOffsetMs = Math.Max(LrcOffsetMin, Math.Min(LrcOffsetMax, iMs));
			if (lrcView1 != null)
			{
				lrcView1.LeadMs = _lrcOffsetMs;
			}
			if (lrcView2 != null)
			{
				lrcView2.LeadMs = _lrcOffsetMs;
			}
			UpdateLrcTimingText();
			Module1.ShowDebug("LRC lyrics timing: " + _lrcOffsetMs + " ms ahead");
			try
			{
				Module1.objQuamenoIni.WriteInteger("Lyrics", "LrcOffsetMs", _lrcOffsetMs);
				Module1.objQuamenoIni.Flush();
			}
			catch (Exception ex)
			{
				Module1.LogQuietly(ex);
			}
		}

		// The .lrc source for a side: the query's inline LRC text first, then a local .lrc file.
		// Returns the parsed timed lines, or null (content not in LRC format).
		private LrcLyrics GetDisplayLrc(bool bHebrew)
		{
			// Inline LRC text wins. The file is used only when the text is empty, the file flag is
			// set, the name ends in .lrc (case-insensitive) and FileReady passes.
			string sLrcText = (bHebrew ? Module1.oDisplay.hLrcText : Module1.oDisplay.LrcText);
			if (string.IsNullOrEmpty(sLrcText))
			{
				bool bLyricsFile = (bHebrew ? Module1.oDisplay.hLyricsFile : Module1.oDisplay.LyricsFile);
				string sDoc = (bHebrew ? Module1.oDisplay.hLyricsDoc : Module1.oDisplay.LyricsDoc) ?? "";
				if (bLyricsFile && sDoc.EndsWith(".lrc", StringComparison.OrdinalIgnoreCase))
				{
					try
					{
						if (FileReady(sDoc))
						{
							sLrcText = LrcLyrics.ReadTextFile(sDoc);
						}
					}
					catch (Exception ex)
					{
						// A read failure is only logged, leaving the text empty, so the method
						// returns null.
						Module1.ShowDebug("LRC Load Fail: " + ex.Message);
					}
				}
			}
			if (string.IsNullOrEmpty(sLrcText))
			{
				return null;
			}
			LrcLyrics lrcLyrics = LrcLyrics.Parse(sLrcText);
			// Parsed content without timed lines is rejected so the side falls back to the web
			// pane.
			if (!lrcLyrics.HasTimedLines)
			{
				return null;  // a plain .txt - falls through to the WebView path
			}
			return lrcLyrics;
		}

		/// <summary>
		/// With no LRC, the side shows the web browser; otherwise it loads the lyrics into LrcView
		/// and hides the browser.
		/// </summary>
		private void ShowLrc(bool bHebrew, LrcLyrics lrc)
		{
			EnsureLrcViews();
			LrcView lrcView = (bHebrew ? lrcView2 : lrcView1);
			Control browser = (bHebrew ? lyricsBrowser2 : lyricsBrowser1);
			if (lrc == null)
			{
				lrcView.ClearLyrics();
				lrcView.Visible = false;
				browser.Visible = true;
				return;
			}
			Font lyricsFont = Module1._MyFontProperties.LyricsFont;
			// The font scale is max(1, screen scale) times LrcFontPercent / 100. Example: a 20 pt
			// font at scale 1.5 and 120% becomes 20 × 1.8 = 36 pt. The size never drops below 6
			// pt.
			float fScale = (float)Math.Max(1.0, ScreenScaleFactor) * (float)Module1.objQuamenoIni.GetInteger("Lyrics", "LrcFontPercent", 100) / 100f;
			using (Font newFont = new Font(lyricsFont.FontFamily, Math.Max(6f, lyricsFont.Size * fScale), lyricsFont.Style, lyricsFont.Unit))
			{
				lrcView.LoadLyrics(lrc, Module1.oDisplay.dbKey, newFont, Module1._MyFontProperties.LyricsForecolor, Module1._MyFontProperties.LyricsBackcolor);
			}
			lrcView.Visible = true;
			lrcView.BringToFront();
			browser.Visible = false;
		}

		/// <summary>
		/// The rich text box is used to stamp the configured lyrics color and font onto the
		/// content. Its RTF is then turned into HTML on a worker thread, guarded by the token like
		/// the file conversions.
		/// </summary>
		private void PublishPlainLyrics(bool bHebrew, string sContent, string sToken)
		{
			RichTextBox richTextBox = ((!bHebrew) ? rText1 : rText2);
			sContent = sContent ?? "";
			// Content is treated as RTF only when its trimmed start is the RTF header; anything
			// else, including empty content, loads as plain text.
			if (sContent.Trim().StartsWith("{\\rtf"))
			{
				richTextBox.Rtf = sContent;
			}
			else
			{
				richTextBox.Text = sContent;
			}
			// Selecting everything makes the color and font apply to the whole text. The selection
			// is collapsed again before Rtf is read.
			richTextBox.SelectAll();
			richTextBox.SelectionColor = Module1._MyFontProperties.LyricsForecolor;
			richTextBox.SelectionFont = Module1._MyFontProperties.LyricsFont;
			richTextBox.Select(0, 0);
			string styledRtf = richTextBox.Rtf;
			string locBackColor = richTextBox.BackColor.Name;
			// The foreground goes to the converter as hex and the background as a color name, each
			// captured on the UI thread.
			string locForeColor = modLyrics.ColorToHex(richTextBox.ForeColor);
			string locFontFamily = Module1._MyFontProperties.LyricsFont.FontFamily.Name;
			float scale = ScreenScaleFactor;
			Task.Run(() => IfStillWanted(bHebrew, sToken, (System.Func<bool> wanted) => modLyrics.GetHtmlFromRtf(styledRtf, locBackColor, bHebrew, scale, locForeColor, locFontFamily, wanted)))
				.ContinueWith(delegate(Task<string> t)
				{
					PostLyricsResult(bHebrew, sToken, t, (bHebrew ? "H-" : "") + "Text Task Faulted", "");  // apply only if this request is still current - see PostLyricsResult
				});
		}

		/// <summary>
		/// Each label shows its alias when the alias is non-empty, otherwise the base name. Layout
		/// is redone only when a song is loaded.
		/// </summary>
		private void SetLanguagePublic()
		{
			lblA1.Text = (string.IsNullOrEmpty(Module1.sV4E1alias) ? Module1.sV4E1 : Module1.sV4E1alias);
			lblA2.Text = (string.IsNullOrEmpty(Module1.sV4E2alias) ? Module1.sV4E2 : Module1.sV4E2alias);
			lblA3.Text = (string.IsNullOrEmpty(Module1.sV4E3alias) ? Module1.sV4E3 : Module1.sV4E3alias);
			lblA4.Text = (string.IsNullOrEmpty(Module1.sV4E4alias) ? Module1.sV4E4 : Module1.sV4E4alias);
			lblA5.Text = (string.IsNullOrEmpty(Module1.sV4E5alias) ? Module1.sV4E5 : Module1.sV4E5alias);
			lblC1.Text = (string.IsNullOrEmpty(Module1.sV4H1alias) ? Module1.sV4H1 : Module1.sV4H1alias);
			lblC2.Text = (string.IsNullOrEmpty(Module1.sV4H2alias) ? Module1.sV4H2 : Module1.sV4H2alias);
			lblC3.Text = (string.IsNullOrEmpty(Module1.sV4H3alias) ? Module1.sV4H3 : Module1.sV4H3alias);
			lblC4.Text = (string.IsNullOrEmpty(Module1.sV4H4alias) ? Module1.sV4H4 : Module1.sV4H4alias);
			lblC5.Text = (string.IsNullOrEmpty(Module1.sV4H5alias) ? Module1.sV4H5 : Module1.sV4H5alias);
			if (Module1.SongNode != null)
			{
				DisplayFormat();
			}
		}

		private void TimerLyrics_Tick(object sender, EventArgs e)
		{
			// The clock is the start offset plus stopwatch time, so tick jitter does not
			// accumulate. The timer turns itself off once playback time passes the total.
			_LyricsCurrentTick = checked(_LyricsStartMs + _lyricsWatch.ElapsedMilliseconds);
			if (_LyricsCurrentTick > _LyricsTotalTimeMs)
			{
				TimerLyrics.Enabled = false;
				return;
			}
			try
			{
				DoLyricsTick();
			}
			catch (Exception ex)
			{
				LogTickError(ex);
			}
		}

		private void DoLyricsTick()
		{
			// A zero total would divide by zero below, so no scrolling happens.
			if (_LyricsTotalTimeMs <= 0)
			{
				return;
			}
			// Example: 90000 ms into a 180000 ms track gives 0.5.
			_LyricsPercent = (float)((double)_LyricsCurrentTick / (double)_LyricsTotalTimeMs);
			ScrollLyricsPane(lyricsPane1, ref _Lyrics1FirstTop);
			ScrollLyricsPane(lyricsPane2, ref _Lyrics2FirstTop);
		}

		/// <summary>
		/// Scrolling is measured from the point where it began. Example: the first tick at 0.4
		/// leaves 0.6 remaining, so at 0.7 the pane scrolls to (0.7 - 0.4) / 0.6 = 0.5 of its
		/// height. A negative start is the reset sentinel.
		/// </summary>
		private void ScrollLyricsPane(LyricsWebPane pane, ref double fStartPercent)
		{
			if (pane == null || !pane.View.Visible)
			{
				return;
			}
			if (fStartPercent < 0.0)
			{
				fStartPercent = _LyricsPercent;  // first scrolling tick - start from here
			}
			double dRemaining = Math.Max(0.01, 1.0 - fStartPercent);  // 1% floor - avoids dividing by ~0
			pane.ScrollToFraction((_LyricsPercent - fStartPercent) / dRemaining);
		}

		private void DoScrollLyrics()
		{
			// Nothing happens before master tick 8.
			if (iMasterTick < 8)
			{
				return;
			}
			Module1.ShowDebug("DoScrollLyrics()");
			if (!Module1.oDisplay.HasLyrics)
			{
				// Marking hot even without lyrics stops this check from repeating, and the scroll
				// timer is never started.
				_LyricsHot = true;
				Module1.ShowDebug("...Display object has no lyrics");
			}
			else if (!_LyricsHot)
			{
				_LyricsHot = true;
				Module1.ShowDebug("Lyrics Hot");
				// lPlayTotal is clamped to 0..864000 and multiplied by 1000, so the largest
				// result, 864,000,000, fits in an int.
				_LyricsTotalTimeMs = checked((int)(Math.Max(0L, Math.Min(864000L, Module1.lPlayTotal)) * 1000));
				// Stopwatch-based clock, counted from the current playback position.
				_LyricsStartMs = checked(iMasterTick * 1000);
				_LyricsCurrentTick = _LyricsStartMs;
				_lyricsWatch.Restart();
				_LyricsPercent = 0f;
				// The -1 values make the first scrolling tick on each pane capture its own start
				// point.
				_Lyrics1FirstTop = -1.0;
				_Lyrics1LastTop = -1;
				_Lyrics1DocHeight = -1.0;
				_Lyrics2FirstTop = -1.0;
				_Lyrics2LastTop = -1;
				_Lyrics2DocHeight = -1.0;
				TimerLyrics.Interval = _LyricsScrollSpeed;
				TimerLyrics.Enabled = true;
			}
		}

		private void mnuPublicLangEng_Click(object sender, EventArgs e)
		{
			// Acts only when the language actually changes, keeping the two menu checks mutually
			// exclusive.
			if (Module1.sPublicLanguage != "ENG")
			{
				Module1.sPublicLanguage = "ENG";
				mnuPublicLangEng.Checked = true;
				mnuPublicLangHeb.Checked = false;
				GuardMenu(SetLanguagePublic);
			}
		}

		private void mnuDisplayLangHeb_Click(object sender, EventArgs e)
		{
			if (Module1.sPublicLanguage != "HEB")
			{
				Module1.sPublicLanguage = "HEB";
				mnuPublicLangEng.Checked = false;
				mnuPublicLangHeb.Checked = true;
				GuardMenu(SetLanguagePublic);
			}
		}

		private void mnuMode0_Click(object sender, EventArgs e)
		{
			SetModeFromMenu(0);
		}

		// Apply a right-click mode choice through a guarded call and persist it.
		private void SetModeFromMenu(int iMode)
		{
			// The mode is stored before it is applied, and it is written to the ini file even when
			// applying it raises no error; a failed write is only logged.
			Module1.iDisplayMode = iMode;
			GuardMenu(delegate
			{
				SetNewMode(iMode);
			});
			try
			{
				Module1.objQuamenoIni.WriteInteger("Display", "Mode", Module1.iDisplayMode);
				Module1.objQuamenoIni.Flush();
			}
			catch (Exception ex)
			{
				Module1.LogQuietly(ex);
			}
		}

		private void ScrubMenu()
		{
			// The menu checks and display language are refreshed before layout, which runs only
			// when a song is loaded.
			CheckBoxModeDisplayMenuUpdate();
			SetDisplayLanguage();
			if (Module1.SongNode != null)
			{
				DisplayFormat();
			}
		}

		private void mnuMode1_Click(object sender, EventArgs e)
		{
			SetModeFromMenu(1);
		}

		private void mnuMode2_Click(object sender, EventArgs e)
		{
			SetModeFromMenu(2);
		}

		private void mnuMode3_Click(object sender, EventArgs e)
		{
			SetModeFromMenu(3);
		}

		private void mnuMode4_Click(object sender, EventArgs e)
		{
			SetModeFromMenu(4);
		}

		private void mnuMode5_Click(object sender, EventArgs e)
		{
			SetModeFromMenu(5);
		}

		private void mnuMode6Click(object sender, EventArgs e)
		{
			SetModeFromMenu(6);
		}

		private void mnuMode7_Click(object sender, EventArgs e)
		{
			SetModeFromMenu(7);
		}

		private void LabelStyle(Label control, Color foreground, Font font)
		{
			control.ForeColor = foreground;
			control.Font = font;
		}

		/// <summary>
		/// The shadow color always follows the background. In transparent mode the label's back
		/// color is cleared, and so is its parent's unless the parent is a Form.
		/// </summary>
		private void SetLabelStyle(ShadowLabel control, Color foreground, Color background, Font font, bool bTrans, bool bShadow)
		{
			control.ForeColor = foreground;
			control.BackColor = background;
			control.Font = font;
			control.EnableTransparent = bTrans;
			control.DrawShadow = bShadow;
			control.ShadowColor = background;
			if (bTrans)
			{
				control.BackColor = Color.Transparent;
				if (control.Parent != null && !(control.Parent is Form))
				{
					control.Parent.BackColor = Color.Transparent;
				}
			}
		}

		// Scale the data block heights and widths for screens with display scaling > 100%.
		// Design-time heights are captured once, so repeated calls never compound.
		private void ScaleDataPanels()
		{
			Control[] scaledControls = new Control[8] { pnlTitle1, lblTitle1, lblSubTitle1, pnlTitle2, lblTitle2, lblSubTitle2, pnlData1, pnlData2 };
			// The first call records design heights, and every later call scales from them, not
			// from current heights.
			if (_designHeights == null)
			{
				_designHeights = new Dictionary<Control, int>();
				foreach (Control control in scaledControls)
				{
					_designHeights[control] = control.Height;
				}
			}
			float fScale = Math.Max(1f, ScreenScaleFactor);
			foreach (Control control in scaledControls)
			{
				// Example: a design height of 60 at scale 1.25 becomes 75.
				control.Height = (int)Round((double)(_designHeights[control] * fScale));
			}
			// Widths change only above 100% scaling. At 1.0 or below the design widths stay as
			// they are.
			if (!(fScale <= 1f))
			{
				pnlTitle1.Width = (int)Round(480f * ScreenScaleFactor);
				pnlTitle2.Width = (int)Round(480f * ScreenScaleFactor);
				pnlData1.Width = pnlTitle1.Width;
				pnlData2.Width = pnlTitle2.Width;
			}
		}
	}
}
