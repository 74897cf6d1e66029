/*
 * Builds full-frame bitmaps for picture transitions: SetNewImage scales a source picture to fit a
 * given width and height on black, optionally with a caption strip, and stores the result in the
 * shared newImage field. oldImage, newImage and MyPicFadeMode are public static state,
 * MyPicFadeMode holding one of the PicFade_Mode kinds. MakeEmptyImages puts a small black bitmap
 * in both image fields so neither is null before the first real picture.
 */
using System;
using System.Drawing;
using System.Drawing.Drawing2D;

namespace VMMSHOW
{
    internal static class modPictures
    {
        public enum PicFade_Mode
        {
            Dissolve = 0,
            Circle = 1,
            Square = 2,
            SwipeDown = 3,
            SwipeLeft = 4,
            SwipeRight = 5,
            SwipeUp = 6,
            BlindsHorizontal = 7,
            BlindsVertical = 8,
        }

        public static Bitmap oldImage;
        public static Bitmap newImage;
        public static PicFade_Mode MyPicFadeMode;

        public static void MakeEmptyImages()
        {
            Bitmap empty = new Bitmap(20, 20, System.Drawing.Imaging.PixelFormat.Format24bppRgb);
            Graphics gE = System.Drawing.Graphics.FromImage(empty);
            gE.Clear(System.Drawing.Color.Black);
            gE.Dispose();
            // Both fields refer to the same 20 by 20 bitmap object.
            oldImage = empty;
            newImage = empty;
        }

        public static void SetNewImage(int width, int height, System.Drawing.Image source, string caption = "")
        {
            int source_width = source.Width;
            int source_height = source.Height;
            int source_x = 0;
            int source_y = 0;
            int dest_x = 0;
            int dest_y = 0;
            float nPercent = 0;
            float nPercentW = 0;
            float nPercentH = 0;

            // The smaller ratio wins so the whole picture fits: a 1000 x 1000 source in 1920 x
            // 1080 gives ratios 1.92 and 1.08, so it becomes 1080 x 1080 with dest_x = (1920 -
            // 1080) / 2 = 420 and black bars left and right.
            nPercentW = ((float)width / (float)source_width);
            nPercentH = ((float)height / (float)source_height);
            if (nPercentH < nPercentW)
            {
                nPercent = nPercentH;
                dest_x = (int)Math.Round(((width - (source_width * nPercent)) / 2));
            }
            else
            {
                nPercent = nPercentW;
                // When the width ratio is equal or smaller, the bars go above and below.
                dest_y = (int)Math.Round(((height - (source_height * nPercent)) / 2));
            }
            int destWidth = (int)Math.Round(source_width * nPercent);
            int destHeight = (int)Math.Round(source_height * nPercent);

            // The frame is always exactly width by height, whatever the source size.
            Bitmap NewBitmap = new System.Drawing.Bitmap(width, height, System.Drawing.Imaging.PixelFormat.Format32bppArgb);
            Graphics NewGraphics = System.Drawing.Graphics.FromImage(NewBitmap);
            NewGraphics.Clear(System.Drawing.Color.Black);
            NewGraphics.InterpolationMode = InterpolationMode.HighQualityBicubic;
            // Every false return from DrawWithCaptionStrip comes before it draws anything, so the
            // plain fitted image lands on a still-black frame.
            if (string.IsNullOrWhiteSpace(caption) || !DrawWithCaptionStrip(NewGraphics, width, height, source, caption.Trim()))
                NewGraphics.DrawImage(source, new Rectangle(dest_x, dest_y, destWidth, destHeight), new Rectangle(source_x, source_y, source_width, source_height), GraphicsUnit.Pixel);
            NewGraphics.Dispose();
            newImage = NewBitmap;
        }

        // Draws the image with a dark caption strip below it, text centred and
        // prefixed with ©. Returns false when there is too little room.
        private static bool DrawWithCaptionStrip(Graphics g, int width, int height, System.Drawing.Image source, string caption)
        {
            if (width < 160 || height < 120)
                return false;
            if (!caption.StartsWith("©"))
                caption = "© " + caption;
            // Font size: 2 % of the height, 11–26 px.
            float fontSize = Math.Max(11, Math.Min(26, height * 0.02f));
            // Half the font size pads the text; height 1080 gives a 21.6 px font and 10.8 px
            // padding, height 480 clamps the font to 11 px.
            float captionPad = fontSize * 0.5f;
            using (Font capFont = new Font("Segoe UI", fontSize, FontStyle.Regular, GraphicsUnit.Pixel))
            using (StringFormat captionFmt = new StringFormat())
            {
                captionFmt.Alignment = StringAlignment.Center;
                captionFmt.LineAlignment = StringAlignment.Center;
                captionFmt.Trimming = StringTrimming.EllipsisWord;
                g.TextRenderingHint = System.Drawing.Text.TextRenderingHint.AntiAliasGridFit;
                float lineHeight = capFont.GetHeight(g);
                float capH = lineHeight + 2 * captionPad;
                // Fit image and strip together: the strip's height depends on the
                // image width (at most two lines), so it is settled in two passes.
                float scale = 0, imgW = 0, imgH = 0;
                // Pass one scales for a one-line strip; the caption is then measured wrapped at
                // the image width less padding, capped at two lines, and pass two rescales with
                // that height and measures again.
                for (int pass = 1; pass <= 2; pass++)
                {
                    scale = Math.Min((float)((double)width / source.Width), (height - capH) / source.Height);
                    // A strip as tall as the frame or taller leaves no room and drives scale to
                    // zero or below.
                    if (scale <= 0)
                        return false;
                    imgW = source.Width * scale;
                    imgH = source.Height * scale;
                    capH = Math.Min(g.MeasureString(caption, capFont,
                        (int)Math.Round(Math.Max(1f, imgW - 2 * captionPad)), captionFmt).Height, lineHeight * 2) + 2 * captionPad;
                }
                // Final scale from the second measurement; a resulting image narrower than 160 px
                // rejects the layout.
                scale = Math.Min((float)((double)width / source.Width), (height - capH) / source.Height);
                imgW = source.Width * scale;
                imgH = source.Height * scale;
                if (imgW < 160)
                    return false;
                float imgX = (width - imgW) / 2;
                // Image and strip are centred vertically as one block, the strip directly under
                // the image and exactly as wide.
                float blockY = (height - (imgH + capH)) / 2;
                Rectangle imgRect = new Rectangle((int)Math.Round(imgX), (int)Math.Round(blockY), (int)Math.Round(imgW), (int)Math.Round(imgH));
                g.DrawImage(source, imgRect, new Rectangle(0, 0, source.Width, source.Height), GraphicsUnit.Pixel);
                RectangleF capRect = new RectangleF(imgRect.X, imgRect.Bottom, imgRect.Width, capH);
                using (SolidBrush capBack = new SolidBrush(Color.FromArgb(28, 28, 28)))
                using (SolidBrush capFore = new SolidBrush(Color.FromArgb(220, 220, 220)))
                {
                    g.FillRectangle(capBack, capRect);
                    // Text sits inside the padding, centred both ways, and is cut with an ellipsis
                    // at a word boundary if it does not fit.
                    g.DrawString(caption, capFont, capFore,
                        new RectangleF(capRect.X + captionPad, capRect.Y + captionPad, capRect.Width - 2 * captionPad, capRect.Height - 2 * captionPad), captionFmt);
                }
            }
            return true;
        }
    }
}
