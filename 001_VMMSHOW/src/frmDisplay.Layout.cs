/*
 * Builds the display form's backdrop bitmaps and lays out its title, data, lyrics, slide and video
 * panels for the current display mode. RenderBackdrop and InitBackgroundImage choose between the
 * blank-screen and stage background settings and draw through RenderBackgroundBitmap, which keeps
 * a small keyed cache of rendered bitmaps and hands out copies. PublishDisplay either announces
 * the curtain titles or runs DisplaySetMode then DisplayFormat, and DisplaySetMode starts the
 * first playable video before publishing the next slide. DisplayFormat fills labels from
 * Module1.oDisplay, picks iModeCurrent and hands placement to the English, Hebrew or hybrid layout
 * methods, carrying iModeLast and _currentTopOffset between calls so each relayout can undo the
 * previous one.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using Microsoft.VisualBasic;
using QUAMENORules;

namespace VMMSHOW
{
  public partial class frmDisplay : System.Windows.Forms.Form
  {
    /// <summary>
    /// A blank request uses the blank-screen setting when it is a solid colour or FileReady accepts
    /// its image. Otherwise, including a blank request whose image fails that check, the stage
    /// background is tried, and null comes back when neither applies.
    /// </summary>
    private Bitmap RenderBackdrop(bool blank)
    {
      if (blank)
      {
        if (Module1.myBlankScreenImageMode == Module1.BackImageMode.SolidColor || FileReady(Module1.sBlankScreenImage))
        {
          return RenderBackgroundBitmap(Module1.sBlankScreenImage, Module1.myBlankScreenImageMode, Module1.colorBlankScreen);
        }
      }
      if (Module1.myBackImageMode == Module1.BackImageMode.SolidColor || FileReady(Module1.sBackgroundImage))
      {
        return RenderBackgroundBitmap(Module1.sBackgroundImage, Module1.myBackImageMode, Module1.colorStageBackground);
      }
      return null;
    }

    private void SetBackgroundNow(System.Drawing.Image newImage)
    {
      // The image that StopDissolve returns is disposed below together with the two replaced
      // images.
      System.Drawing.Image dissolveImage = picBackground.StopDissolve();
      System.Drawing.Image oldImage = picBackground.Image;
      System.Drawing.Image oldBackgroundImage = picBackground.BackgroundImage;

      picBackground.Image = newImage;
      // BackgroundImage is cleared so that only Image carries the new backdrop.
      picBackground.BackgroundImage = null;

      foreach (System.Drawing.Image oldGeneratedImage in new System.Drawing.Image[] { oldImage, oldBackgroundImage, dissolveImage })
      {
        // newImage is skipped here, so passing in the image already shown does not dispose it.
        if (oldGeneratedImage != null && oldGeneratedImage != newImage)
        {
          oldGeneratedImage.Dispose();
        }
      }
    }

    private void picBackground_DissolveCompleted(object sender, EventArgs e)
    {
      // Tick counting starts again from 0 once the new image has fully dissolved in.
      iSlideTick = 0;
    }

    /// <summary>
    /// Unlike RenderBackdrop, this prefers the blank-screen setting without being asked. It falls
    /// back to the stage background and leaves the current image in place when neither is usable.
    /// </summary>
    public void InitBackgroundImage()
    {
      if (Module1.myBlankScreenImageMode == Module1.BackImageMode.SolidColor || FileReady(Module1.sBlankScreenImage))
      {
        System.Drawing.Image oldImage = picBackground.Image;
        picBackground.Image = RenderBackgroundBitmap(Module1.sBlankScreenImage, Module1.myBlankScreenImageMode, Module1.colorBlankScreen);
        // The old image is disposed only after the new one is assigned, so the box never holds a
        // disposed image.
        if (oldImage != null)
          oldImage.Dispose();
      }
      else if (Module1.myBackImageMode == Module1.BackImageMode.SolidColor || FileReady(Module1.sBackgroundImage))
      {
        System.Drawing.Image oldImage = picBackground.Image;
        picBackground.Image = RenderBackgroundBitmap(Module1.sBackgroundImage, Module1.myBackImageMode, Module1.colorStageBackground);
        if (oldImage != null)
          oldImage.Dispose();
      }
    }

    private Bitmap RenderBackgroundBitmap(string imagePath, Module1.BackImageMode imageMode, Color solidColor)
    {
      // Before the form has a real client area (width or height below 1), the size of the screen
      // holding the form is used, so the bitmap is never zero-sized.
      Size sz = ClientSize;
      if (sz.Width < 1 || sz.Height < 1)
        sz = Screen.FromControl(this).Bounds.Size;

      string imageStamp = "";
      // The file's last-write time goes into the key, so an image replaced on disk at the same
      // path is rendered again. If the time cannot be read, the stamp stays empty, and solid
      // colours get no stamp.
      if (imageMode != Module1.BackImageMode.SolidColor && FileReady(imagePath))
      {
        try
        {
          imageStamp = System.IO.File.GetLastWriteTimeUtc(imagePath).Ticks.ToString();
        }
        catch
        {
        }
      }
      // Example: path a.jpg, mode value 1, black (ARGB -16777216) and a 1920x1080 client give
      // "a.jpg|1|-16777216|1920|1080|" followed by the ticks. A change to any one of these parts
      // misses the cache.
      string cacheKey = string.Join("|", imagePath, ((int)imageMode).ToString(), solidColor.ToArgb().ToString(), sz.Width.ToString(), sz.Height.ToString(), imageStamp);

      Bitmap cached = null;
      if (_bgCache.TryGetValue(cacheKey, out cached))
      {
        // A copy is returned, so the caller may dispose it without harming the cached bitmap.
        return new Bitmap(cached);
      }

      Bitmap resized = RenderBackgroundBitmapNow(imagePath, imageMode, solidColor, sz);

      // The cache holds at most four entries. When it is full, every cached bitmap is disposed and
      // the whole cache is emptied before the new entry is added.
      if (_bgCache.Count >= 4)
      {
        foreach (Bitmap b in _bgCache.Values)
          b.Dispose();
        _bgCache.Clear();
      }
      _bgCache[cacheKey] = resized;
      // The cache keeps resized itself, and the caller again receives a copy.
      return new Bitmap(resized);
    }

    /// <summary>
    /// Draws a new 32-bit ARGB bitmap of exactly sz. Image modes start from black, so any area the
    /// picture does not cover, as with a small centred image or the default top-left placement,
    /// shows black.
    /// </summary>
    private Bitmap RenderBackgroundBitmapNow(string imagePath, Module1.BackImageMode imageMode, Color solidColor, Size sz)
    {
      Bitmap resized = new Bitmap(sz.Width, sz.Height, System.Drawing.Imaging.PixelFormat.Format32bppArgb);
      using (Graphics g = Graphics.FromImage(resized))
      {
        if (imageMode == Module1.BackImageMode.SolidColor)
        {
          g.Clear(solidColor);
        }
        else
        {
          g.Clear(Color.Black);
          g.InterpolationMode = System.Drawing.Drawing2D.InterpolationMode.HighQualityBicubic;
          // If loading yields null, the bitmap stays plain black.
          using (System.Drawing.Image src = Module1.LoadImageWithoutLocking(imagePath))
          {
            if (src != null)
            {
              switch (imageMode)
              {
                case Module1.BackImageMode.Center:
                  // Center keeps the image's own size. Example: an 800x600 image on 1920x1080 is
                  // drawn at (560, 240). A larger image gets negative offsets and is cropped on
                  // every side.
                  g.DrawImage(src, (resized.Width - src.Width) / 2, (resized.Height - src.Height) / 2, src.Width, src.Height);
                  break;
                case Module1.BackImageMode.Fill:
                  // Fill stretches the image to the whole bitmap without keeping its aspect ratio.
                  g.DrawImage(src, 0, 0, resized.Width, resized.Height);
                  break;
                case Module1.BackImageMode.Tile:
                  // Tile repeats the image from the origin across the whole bitmap through a
                  // texture brush.
                  using (TextureBrush brush = new TextureBrush(src))
                  {
                    g.FillRectangle(brush, 0, 0, resized.Width, resized.Height);
                  }
                  break;
                default:
                  // Any other mode draws the image unscaled at the top-left corner.
                  g.DrawImage(src, 0, 0, src.Width, src.Height);
                  break;
              }
            }
          }
        }
      }
      return resized;
    }

    private void PublishDisplay()
    {
      // With announcements on, only the curtain title and subtitle in the public language are
      // shown. The display title is used when the curtain title is empty. Otherwise the normal
      // mode setup and layout run.
      if (Module1.bAnnounce)
      {
        string newTitle;
        string newSubTitle;
        if (Module1.sPublicLanguage == "HEB")
        {
          newTitle = Module1.oDisplay.hCurtainTitle;
          if (string.IsNullOrEmpty(newTitle))
            newTitle = Module1.oDisplay.hDisplayTitle;
          newSubTitle = Module1.oDisplay.hCurtainSubTitle;
          MakeAnnouncement(newTitle, newSubTitle);
        }
        else
        {
          newTitle = Module1.oDisplay.CurtainTitle;
          if (string.IsNullOrEmpty(newTitle))
            newTitle = Module1.oDisplay.DisplayTitle;
          newSubTitle = Module1.oDisplay.CurtainSubTitle;
          MakeAnnouncement(newTitle, newSubTitle);
        }
      }
      else
      {
        DisplaySetMode();
        DisplayFormat();
      }
    }

    private void DisplaySetMode()
    {
      FireFirstVideo();
      DoPublishNextSlide(true);
    }

    private void FireFirstVideo()
    {
      Module1.ShowDebug("FireFirstVideo()");
      // The flag is cleared and any playing track is stopped before the checks, so every early
      // return leaves no video running.
      bActiveVideoShow = false;
      if (LiveTrack.IsPlaying)
      {
        DoStopMedia();
      }
      // Video starts only in auto mode (iDisplayMode 0) or when iModeSet is 8 or more. Example:
      // iDisplayMode 3 with iModeSet 3 returns here; iDisplayMode 3 with iModeSet 8 goes on.
      if (Module1.iDisplayMode != 0 & Module1.iModeSet < 8)
      {
        return;
      }
      if (Module1._RuleListV is null)
      {
        return;
      }
      Rule nextVideo = NextPlayableVideo();
      // _videoRuleNow is updated even when nothing is found, so it becomes null once the list runs
      // out.
      _videoRuleNow = nextVideo;
      if (nextVideo is null)
      {
        return;
      }
      string sVideoFile = nextVideo.File;
      // PlayAt and PlayEnd are read as milliseconds through ClipMarkMs, so an empty or non-numeric
      // mark becomes 0.
      int iStartMs = ClipMarkMs(nextVideo.PlayAt);
      int iEndMs = ClipMarkMs(nextVideo.PlayEnd);
      LiveTrack.FullPath = sVideoFile;
      tsClipStartTime = new System.TimeSpan(0, 0, 0, 0, iStartMs);
      tsClipEndTime = new System.TimeSpan(0, 0, 0, 0, iEndMs);
      // Only the end mark is passed to LiveTrack; the start is kept in tsClipStartTime.
      LiveTrack.ClipEnd = tsClipEndTime;
      bActiveVideoShow = true;
      Module1.ShowDebug("DoMediaPlay(" + sVideoFile + ")");
      Module1.ShowDebug("Start " + iStartMs.ToString());
      Module1.ShowDebug("End " + iEndMs.ToString());
      pnlVideo.Visible = true;
      DoMediaPlay(sVideoFile);
    }

    /// <summary>
    /// Unlike FireFirstVideo, this does not stop the current track first. When no playable video
    /// remains, it hides the video panel and rebuilds the layout for a state without video.
    /// </summary>
    private void FireNextVideo()
    {
      Module1.ShowDebug("FireNextVideo()");
      if (Module1.iDisplayMode != 0 & Module1.iModeSet < 8)
      {
        bActiveVideoShow = false;
        return;
      }
      if (Module1._RuleListV is null)
      {
        Module1.ShowDebug("...end of video list");
        bActiveVideoShow = false;
        return;
      }
      Rule nextVideo = NextPlayableVideo();
      _videoRuleNow = nextVideo;
      if (nextVideo is null)
      {
        Module1.ShowDebug("...no playable video left");
        bActiveVideoShow = false;
        pnlVideo.Visible = false;
        // -1 never equals a real mode, so DisplayFormat treats the mode as changed and rebuilds
        // the default lyrics layout.
        Module1.iModeLast = -1;
        DisplayFormat();
        return;
      }
      string sVideoFile = nextVideo.File;
      int startMs = ClipMarkMs(nextVideo.PlayAt);
      int endMs = ClipMarkMs(nextVideo.PlayEnd);
      Module1.ShowDebug(sVideoFile);
      LiveTrack.FullPath = sVideoFile;
      tsClipStartTime = new System.TimeSpan(0, 0, 0, 0, startMs);
      tsClipEndTime = new System.TimeSpan(0, 0, 0, 0, endMs);
      LiveTrack.ClipEnd = tsClipEndTime;
      pnlVideo.Visible = true;
      DoMediaPlay(sVideoFile);
    }

    /// <summary>Reads a clip mark as a number of milliseconds, clamped to the
    /// range 0..Int32.MaxValue.</summary>
    private static int ClipMarkMs(string sMark)
    {
      // Conversion.Val reads only the leading number, so "1500ms" gives 1500 and text with no
      // leading digits gives 0.
      double dMs = Conversion.Val(sMark);
      if (double.IsNaN(dMs) || dMs <= 0)
        return 0;
      if (dMs >= int.MaxValue)
        return int.MaxValue;
      // Example: "2500.6" rounds to 2501, while "3e10" is above Int32.MaxValue and was already
      // clamped above.
      return (int)Math.Round(dMs);
    }

    /// <summary>
    /// Sets form text and layout from the display object.
    /// 
    /// Note: iDisplayMode of 0 is auto-format.
    /// </summary>
    private void DisplayFormat()
    {
      // Nothing is laid out while blanked or before both rule lists exist.
      if (bBlanked || Module1._RuleList is null || Module1._RuleListV is null)
      {
        Module1.ShowDebug("DisplayFormat(): blank, nothing to show");
        return;
      }
      // Undo the previous top offset before laying out again.
      picBoxD.Height = (int)Math.Round(356 * ScreenScaleFactor);
      // The previous call pushed the panels down by _currentTopOffset. Subtracting it here returns
      // them to their unshifted positions, so the shift is never applied twice.
      if (_currentTopOffset > 0)
      {
        foreach (Panel p in new Panel[] { pnlVideo, pnlTitle1, pnlTitle2, pnlData1, pnlData2, pnlLyrics1, pnlLyrics2 })
        {
          p.Top = p.Top - _currentTopOffset;
        }
        picBoxD.Top = picBoxD.Top - _currentTopOffset;
      }
      //
      // format current on-screen variables
      // final state to be displayed is
      // already dumped into display object.
      //
      PublishLyrics("");
      lblTitle1.Text = Module1.oDisplay.DisplayTitle;
      lblSubTitle1.Text = Module1.oDisplay.SubTitle;
      // With a subtitle, the title takes the small style and docks to the top so the subtitle fits
      // below. Without one, it takes the big style and fills the panel.
      if (!string.IsNullOrEmpty(Module1.oDisplay.SubTitle))
      {
        lblTitle1.Font = lblTitleSmall.Font;
        lblTitle1.ForeColor = lblTitleSmall.ForeColor;
        lblTitle1.BackColor = lblTitleSmall.BackColor;
        lblSubTitle1.Visible = true;
        lblTitle1.Dock = DockStyle.Top;
      }
      else
      {
        lblTitle1.Font = lblTitleBig.Font;
        lblTitle1.ForeColor = lblTitleBig.ForeColor;
        lblTitle1.BackColor = lblTitleBig.BackColor;
        lblSubTitle1.Visible = false;
        lblTitle1.Dock = DockStyle.Fill;
      }
      // The second title pair uses the h-prefixed fields and follows the same subtitle rule.
      lblTitle2.Text = Module1.oDisplay.hDisplayTitle;
      lblSubTitle2.Text = Module1.oDisplay.hSubTitle;
      if (!string.IsNullOrEmpty(Module1.oDisplay.hSubTitle))
      {
        lblTitle2.Font = lblTitleSmall.Font;
        lblTitle2.ForeColor = lblTitleSmall.ForeColor;
        lblTitle2.BackColor = lblTitleSmall.BackColor;
        lblSubTitle2.Visible = true;
        lblTitle2.Dock = DockStyle.Top;
      }
      else
      {
        lblTitle2.Font = lblTitleBig.Font;
        lblTitle2.ForeColor = lblTitleBig.ForeColor;
        lblTitle2.BackColor = lblTitleBig.BackColor;
        lblSubTitle2.Visible = false;
        lblTitle2.Dock = DockStyle.Fill;
      }
      // Both data panels start hidden, and the layout chosen for the mode shows the ones it uses.
      pnlData1.Visible = false;
      pnlData2.Visible = false;
      lblB1.Text = Module1.oDisplay.valE1;
      lblB2.Text = Module1.oDisplay.valE2;
      lblB3.Text = Module1.oDisplay.valE3;
      lblB4.Text = Module1.oDisplay.valE4;
      lblB5.Text = Module1.oDisplay.valE5;
      // Phantom hides a caption label and its value label together when the value is empty, so
      // empty data rows disappear.
      Phantom(Module1.oDisplay.valE1, lblA1, lblB1);
      Phantom(Module1.oDisplay.valE2, lblA2, lblB2);
      Phantom(Module1.oDisplay.valE3, lblA3, lblB3);
      Phantom(Module1.oDisplay.valE4, lblA4, lblB4);
      Phantom(Module1.oDisplay.valE5, lblA5, lblB5);
      lblD1.Text = Module1.oDisplay.valH1;
      lblD2.Text = Module1.oDisplay.valH2;
      lblD3.Text = Module1.oDisplay.valH3;
      lblD4.Text = Module1.oDisplay.valH4;
      lblD5.Text = Module1.oDisplay.valH5;
      Phantom(Module1.oDisplay.valH1, lblC1, lblD1);
      Phantom(Module1.oDisplay.valH2, lblC2, lblD2);
      Phantom(Module1.oDisplay.valH3, lblC3, lblD3);
      Phantom(Module1.oDisplay.valH4, lblC4, lblD4);
      Phantom(Module1.oDisplay.valH5, lblC5, lblD5);
      // Auto mode chooses by content in this order: any video rules give 8; otherwise slide rules
      // give 4 with lyrics or 3 without; otherwise lyrics give 2; otherwise 1. bLyricsValid is as
      // PublishLyrics left it, and that call returns early without changing it when its scale key
      // is unchanged.
      if (Module1.iDisplayMode == 0)
      {
        if (Module1._RuleListV.Count > 0)
        {
          Module1.iModeCurrent = 8;
        }
        else if (Module1._RuleList.Count > 0)
        {
          if (bLyricsValid)
          {
            Module1.iModeCurrent = 4;
          }
          else
          {
            Module1.iModeCurrent = 3;
          }
        }
        else if (bLyricsValid)
        {
          Module1.iModeCurrent = 2;
        }
        else
        {
          Module1.iModeCurrent = 1;
        }
      }
      else
      {
        // Any other display mode uses iModeSet as it stands.
        Module1.iModeCurrent = Module1.iModeSet;
      }
      // Outside full-screen video mode the player leaves full screen.
      if (Module1.iModeCurrent != 9 && myPlayer != null && myPlayer.FullScreen)
        myPlayer.FullScreen = false;
      // Entering mode 9 from another mode hides the banner. The bottom panel stays only to hold
      // the ticker, shrunk to its height with the ticker at its top. These steps run only on the
      // transition, not on every call in mode 9.
      if (Module1.iModeCurrent == 9 && Module1.iModeLast != 9)
      {
        picBanner.Visible = false;
        if (panelTicker.Visible)
        {
          pnlBottom.Visible = true;
          // pnlBottom shrinks to the ticker's height.
          pnlBottom.Height = panelTicker.Height;
          panelTicker.Top = 0;
        }
        else
        {
          pnlBottom.Visible = false;
        }
      }
      // Leaving mode 9 restores the banner and the bottom panel height.
      if (Module1.iModeCurrent != 9 && Module1.iModeLast == 9)
      {
        RestoreBottomPanelAfterFullScreen();
      }
      //
      // iModeCurrent: 1=title+subT only,2=lyric only,3=title-Slide,4=lyric-Slide
      //
      if (Module1.iModeCurrent != Module1.iModeLast)
      {
        //
        // make "default" layout for lyrics
        // show full lyric
        //
        pnlLyrics1.Top = 5;
        pnlLyrics1.Left = 5;
        // This width is scaled with BaseScaleFactor, while the mode layouts below use
        // ScreenScaleFactor. Example: factor 1.5 gives 735.
        pnlLyrics1.Width = (int)Math.Round(490 * BaseScaleFactor);
        // GetLyricsHeight reaches down to the bottom of the client area, less a visible bottom
        // panel and a 5 px margin.
        pnlLyrics1.Height = GetLyricsHeight(pnlLyrics1.Top);
        pnlLyrics2.Top = 5;
        pnlLyrics2.Left = 5;
        pnlLyrics2.Width = (int)Math.Round(490 * BaseScaleFactor);
        pnlLyrics2.Height = GetLyricsHeight(pnlLyrics2.Top);
      }
      // Modes 1 to 4 go to the language layout and 5 to 7 to the hybrid layout. 8, 9 and any other
      // value take the video branch, which first hides every text panel.
      if (Module1.iModeCurrent < 5)
      {
        pnlVideo.Visible = false;
        if (Module1.sPublicLanguage == "HEB")
        {
          DisplayFormatHeb();
        }
        else
        {
          DisplayFormatEng();
        }
      }
      else if (Module1.iModeCurrent > 4 & Module1.iModeCurrent < 8)
      {
        pnlVideo.Visible = false;
        DisplayFormatHybrid();
      }
      else
      {
        pnlVideo.Visible = true;
        pnlLyrics1.Visible = false;
        pnlLyrics2.Visible = false;
        pnlTitle1.Visible = false;
        pnlTitle2.Visible = false;
        pnlData1.Visible = false;
        pnlData2.Visible = false;
        picBoxD.Visible = false;
        if (Module1.iModeCurrent == 8)
        {
          // Mode 8 shows windowed video beside a single lyrics column.
          myPlayer.FullScreen = false;
          int stageWidth = this.Width;
          if (stageWidth < 1280)
            stageWidth = 1280; // encompass basic TV width
          // Example: a 1920 px form with 490 px lyrics gives a 1414 px video area, centred at 707
          // from the left or at 1920 - 707 = 1213.
          int iVideoWidth = stageWidth - 16 - pnlLyrics1.Width;
          int iLeftCenter = (int)Math.Round(iVideoWidth / 2.0);
          int iRightCenter = (int)Math.Round(stageWidth - iVideoWidth / 2.0);
          pnlVideo.Width = iVideoWidth;
          // The height keeps 16:9, so a width of 1414 gives round(795.375) = 795.
          pnlVideo.Height = (int)Math.Round(iVideoWidth / 16.0 * 9.0);
          int maxRowHeight = Math.Max(pnlData1.Height, pnlData2.Height);
          int availableHeight = GetLyricsHeight(4) - 8 - maxRowHeight;
          // If that height exceeds the room left above the taller data row, the video is shrunk to
          // fit and its width recomputed at 16:9. No positive room leaves the size unchanged.
          if (availableHeight > 0 && pnlVideo.Height > availableHeight)
          {
            pnlVideo.Height = availableHeight;
            pnlVideo.Width = (int)Math.Round(availableHeight / 9.0 * 16.0);
          }
          if (Module1.sPublicLanguage == "HEB")
          {
            // Hebrew puts the video on the left and the title and lyrics on the right; the English
            // branch mirrors this.
            pnlVideo.Top = 4;
            pnlVideo.Left = (int)Math.Round(iLeftCenter - pnlVideo.Width / 2.0);
            pnlTitle2.Width = (int)Math.Round(480 * BaseScaleFactor);
            // The title is centred over the right-hand lyrics column, which ends 12 px from the
            // right edge.
            pnlTitle2.Left = (int)Math.Round(stageWidth - 12 - pnlLyrics2.Width / 2.0 - pnlTitle2.Width / 2.0);
            pnlTitle2.Top = 4;
            pnlTitle1.Visible = false;
            pnlTitle2.Visible = true;
            // The data panel is centred under the video, 4 px below it.
            pnlData2.Left = (int)Math.Round(pnlVideo.Left + pnlVideo.Width / 2.0 - pnlData2.Width / 2.0);
            pnlData2.Top = pnlVideo.Top + pnlVideo.Height + 4;
            pnlData1.Visible = false;
            pnlData2.Visible = true;
            pnlLyrics2.Left = stageWidth - 12 - pnlLyrics2.Width;
            pnlLyrics2.Top = 8 + pnlTitle2.Height;
            pnlLyrics2.Height = GetLyricsHeight(pnlLyrics2.Top);
            pnlLyrics1.Visible = false;
            pnlLyrics2.Visible = true;
          }
          else
          {
            pnlVideo.Top = 4;
            pnlVideo.Left = (int)Math.Round(iRightCenter - pnlVideo.Width / 2.0);
            pnlTitle1.Width = (int)Math.Round(480 * BaseScaleFactor);
            pnlTitle1.Top = 4;
            pnlTitle1.Left = (int)Math.Round(12 + pnlLyrics1.Width / 2.0 - pnlTitle1.Width / 2.0);
            pnlTitle1.Visible = true;
            pnlTitle2.Visible = false;
            pnlData1.Left = (int)Math.Round(pnlVideo.Left + pnlVideo.Width / 2.0 - pnlData1.Width / 2.0);
            pnlData1.Top = 8 + pnlVideo.Top + pnlVideo.Height;
            pnlData1.Visible = true;
            pnlData2.Visible = false;
            pnlLyrics1.Left = 12;
            pnlLyrics1.Top = 8 + pnlTitle1.Top + pnlTitle1.Height;
            pnlLyrics1.Height = GetLyricsHeight(pnlLyrics1.Top);
            pnlLyrics1.Visible = true;
            pnlLyrics2.Visible = false;
          }
        }
        else if (Module1.iModeCurrent == 9)
        {
          // While _screenLost is set, the player is not switched to full screen, but the bottom
          // panel and ticker are still brought forward.
          if (!_screenLost)
          {
            myPlayer.FullScreenMode = ABX.VideoPlayer.FullScreenMode.CoverCompleteScreen;
            myPlayer.FullScreen = true;
          }
          //
          // Bring banner and ticker to the front
          //
          pnlBottom.BringToFront();
          panelTicker.BringToFront();
        }
      }
      // Keep the (possibly re-laid-out) content below the top-docked banner/ticker panel.
      _currentTopOffset = 0;
      // Only a visible bottom panel docked at the top pushes the content down. Its height becomes
      // the offset that the next call subtracts at its start.
      if (pnlBottom.Visible && pnlBottom.Dock == DockStyle.Top)
        _currentTopOffset = pnlBottom.Height;
      if (_currentTopOffset > 0)
      {
        foreach (Panel p in new Panel[] { pnlVideo, pnlTitle1, pnlTitle2, pnlData1, pnlData2, pnlLyrics1, pnlLyrics2 })
        {
          p.Top = p.Top + _currentTopOffset;
        }
        picBoxD.Top = picBoxD.Top + _currentTopOffset;
      }
      CenterZoomedStage();
      // iModeLast is stored last, so the transition checks above always compare against the mode
      // from the previous call.
      Module1.iModeLast = Module1.iModeCurrent;
    }

    /// <summary>
    /// When the banner is allowed, it is shown again and the bottom panel height comes from the
    /// form height. Above 2159 gives 300, 1081 to 2159 gives 220, and 1080 or less gives 114. The
    /// ticker then sits at the bottom of that panel, and the panel shows if either the ticker or
    /// the banner is visible.
    /// </summary>
    private void RestoreBottomPanelAfterFullScreen()
    {
      if (!Module1.bNoBanner)
      {
        picBanner.Visible = true;
        // Banner height follows the form height.
        int screenH = this.Height;
        if (screenH > 2159)
          pnlBottom.Height = 300;
        if (screenH <= 2159 && screenH > 1080)
          pnlBottom.Height = 220;
        if (screenH <= 1080)
          pnlBottom.Height = 114;
        panelTicker.Top = pnlBottom.Height - panelTicker.Height;
      }
      if (panelTicker.Visible || picBanner.Visible)
      {
        pnlBottom.Visible = true;
      }
      else
      {
        pnlBottom.Visible = false;
      }
    }

    private void Phantom(string val, Label lblField, Label lblValue)
    {
      if (string.IsNullOrEmpty(val))
      {
        lblField.Visible = false;
        lblValue.Visible = false;
      }
      else
      {
        lblField.Visible = true;
        lblValue.Visible = true;
      }
    }

    /// <summary>
    /// Places modes 5 to 7 around the form's horizontal centre; any other mode changes nothing.
    /// </summary>
    private void DisplayFormatHybrid()
    {
      int center = (int)Math.Round(this.Width / 2.0);
      switch (Module1.iModeCurrent)
      {
        case 5: // 5=title + title slide
          {
            pnlTitle1.Width = (int)Math.Round(480 * ScreenScaleFactor);
            // Example: a 1920 px form at scale 1 has centre 960, which puts the first title at 450
            // and the second at 990, 60 px apart.
            pnlTitle1.Left = center - 30 - pnlTitle1.Width;
            pnlTitle1.Top = 150;
            pnlTitle2.Width = (int)Math.Round(480 * ScreenScaleFactor);
            pnlTitle2.Left = center + 30;
            pnlTitle2.Top = 150;
            pnlTitle1.Visible = true;
            pnlTitle2.Visible = true;
            pnlData1.Left = pnlTitle1.Left;
            // Each data panel sits 3 px below its title.
            pnlData1.Top = pnlTitle1.Top + pnlTitle1.Height + 3;
            pnlData1.Visible = true;
            pnlData2.Left = pnlTitle2.Left;
            pnlData2.Top = pnlTitle2.Top + pnlTitle2.Height + 3;
            pnlData2.Visible = true;
            pnlLyrics1.Visible = false;
            pnlLyrics2.Visible = false;
            picBoxD.Visible = false;
            break;
          }

        case 6: // 6=title + title slide + picture
          {
            pnlTitle1.Width = (int)Math.Round(480 * ScreenScaleFactor);
            pnlTitle1.Left = center - 30 - pnlTitle1.Width;
            // Mode 6 raises the titles to 15 so the picture fits below them at 290 scaled.
            pnlTitle1.Top = 15;
            pnlTitle2.Width = (int)Math.Round(480 * ScreenScaleFactor);
            pnlTitle2.Left = center + 30;
            pnlTitle2.Top = 15;
            pnlTitle1.Visible = true;
            pnlTitle2.Visible = true;
            pnlData1.Left = pnlTitle1.Left;
            pnlData1.Top = pnlTitle1.Top + pnlTitle1.Height + 3;
            pnlData1.Visible = true;
            pnlData2.Left = pnlTitle2.Left;
            pnlData2.Top = pnlTitle2.Top + pnlTitle2.Height + 3;
            pnlData2.Visible = true;
            pnlLyrics1.Visible = false;
            pnlLyrics2.Visible = false;
            picBoxD.Visible = false;
            picBoxD.Top = (int)Math.Round(290 * ScreenScaleFactor);
            picBoxD.Left = (int)Math.Round(center - picBoxD.Width / 2.0);
            picBoxD.Visible = true;
            break;
          }

        case 7: // 7=lyrics side by side
          {
            pnlTitle1.Visible = false;
            pnlTitle2.Visible = false;
            pnlData1.Visible = false;
            pnlData2.Visible = false;
            // Example: at scale 1 on a 1920 px form, the columns are 500 px wide, running from 455
            // to 955 and from 965 to 1465.
            pnlLyrics1.Width = (int)Math.Round(500 * ScreenScaleFactor);
            pnlLyrics1.Top = 15;
            pnlLyrics1.Height = GetLyricsHeight(pnlLyrics1.Top);
            pnlLyrics1.Left = center - 5 - pnlLyrics1.Width;
            pnlLyrics1.Visible = true;
            pnlLyrics2.Width = (int)Math.Round(500 * ScreenScaleFactor);
            pnlLyrics2.Top = 15;
            pnlLyrics2.Height = GetLyricsHeight(pnlLyrics2.Top);
            pnlLyrics2.Left = center + 5;
            pnlLyrics2.Visible = true;
            picBoxD.Visible = false;
            break;
          }
      }
    }

    /// <summary>
    /// The English layout for modes 1 to 4 uses only pnlTitle1, pnlData1 and pnlLyrics1 and hides
    /// the Hebrew panels. Any other mode changes nothing.
    /// </summary>
    private void DisplayFormatEng()
    {
      int center = (int)Math.Round(this.Width / 2.0);
      switch (Module1.iModeCurrent)
      {
        case 1:  // 1=empty title
          {
            pnlTitle1.Width = (int)Math.Round(480 * ScreenScaleFactor);
            pnlTitle1.Left = (int)Math.Round(center - pnlTitle1.Width / 2.0);
            pnlTitle1.Top = 150;
            pnlTitle1.Visible = true;
            pnlTitle2.Visible = false;
            pnlData1.Left = pnlTitle1.Left;
            pnlData1.Top = pnlTitle1.Top + pnlTitle1.Height + 3;
            pnlData1.Visible = true;
            pnlData2.Visible = false;
            pnlLyrics1.Visible = false;
            pnlLyrics2.Visible = false;
            picBoxD.Visible = false;
            break;
          }

        case 2: // 2=lyrics
          {
            pnlTitle1.Width = (int)Math.Round(480 * ScreenScaleFactor);
            // With lyrics on the left, the title moves to 30 px right of centre.
            pnlTitle1.Left = center + 30;
            pnlTitle1.Top = 150;
            pnlTitle1.Visible = true;
            pnlTitle2.Visible = false;
            pnlData1.Left = pnlTitle1.Left;
            pnlData1.Top = pnlTitle1.Top + pnlTitle1.Height + 3;
            pnlData1.Visible = true;
            pnlData2.Visible = false;
            pnlLyrics1.Width = (int)Math.Round(500 * ScreenScaleFactor);
            pnlLyrics1.Top = 15;
            pnlLyrics1.Height = GetLyricsHeight(pnlLyrics1.Top);
            pnlLyrics1.Left = center - 5 - pnlLyrics1.Width;
            pnlLyrics1.Visible = true;
            pnlLyrics2.Visible = false;
            picBoxD.Visible = false;
            break;
          }

        case 3: // 3=title + slide
          {
            pnlTitle1.Width = (int)Math.Round(480 * ScreenScaleFactor);
            pnlTitle1.Left = (int)Math.Round(center - pnlTitle1.Width / 2.0);
            pnlTitle1.Top = 15;
            pnlTitle1.Visible = true;
            pnlTitle2.Visible = false;
            pnlData1.Left = pnlTitle1.Left;
            pnlData1.Top = pnlTitle1.Top + pnlTitle1.Height + 3;
            pnlData1.Visible = true;
            pnlData2.Visible = false;
            pnlLyrics1.Visible = false;
            pnlLyrics2.Visible = false;
            // The slide picture is centred horizontally at a scaled top of 290.
            picBoxD.Left = (int)Math.Round(center - picBoxD.Width / 2.0);
            picBoxD.Top = (int)Math.Round(290 * ScreenScaleFactor);
            picBoxD.Visible = true;
            break;
          }

        case 4: // 4=title + slide + lyric
          {
            pnlTitle1.Width = (int)Math.Round(480 * ScreenScaleFactor);
            pnlTitle1.Left = center + 30;
            pnlTitle1.Top = 15;
            pnlTitle1.Visible = true;
            pnlTitle2.Visible = false;
            pnlData1.Left = pnlTitle1.Left;
            pnlData1.Top = pnlTitle1.Top + pnlTitle1.Height + 3;
            pnlData1.Visible = true;
            pnlData2.Visible = false;
            // Mode 4 narrows the lyrics to 450 so the slide can start 5 px right of centre.
            // Example: at scale 1 on a 1920 px form, the lyrics run from 505 to 955 and the slide
            // starts at 965.
            pnlLyrics1.Width = (int)Math.Round(450 * ScreenScaleFactor);
            pnlLyrics1.Top = 15;
            pnlLyrics1.Height = GetLyricsHeight(pnlLyrics1.Top);
            pnlLyrics1.Left = center - 5 - pnlLyrics1.Width;
            pnlLyrics1.Visible = true;
            pnlLyrics2.Visible = false;
            picBoxD.Left = center + 5;
            picBoxD.Top = (int)Math.Round(290 * ScreenScaleFactor);
            picBoxD.Visible = true;
            break;
          }
      }
    }
  }
}
