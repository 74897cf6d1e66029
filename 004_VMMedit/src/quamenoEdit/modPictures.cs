/*
 * Builds frames for picture transitions. oldImage and newImage hold the two bitmaps. SetNewImage
 * scales a PictureBox's image to fit a target size, centered on black, and stores the result as
 * newImage. MakeEmptyImages starts both fields out as a small black bitmap.
 */
using System;
using System.Diagnostics.CodeAnalysis;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Drawing.Imaging;
using System.Runtime.CompilerServices;
using System.Windows.Forms;
using ABX.VideoPlayer;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using Microsoft.VisualBasic.Devices;
using Microsoft.VisualBasic.MyServices;


namespace quamenoEdit
{
    internal static class modPictures
    {
        public enum PicFade_Mode
        {
            Dissolve,
            Circle,
            Square
        }

        public static Bitmap oldImage;

        public static Bitmap newImage;

        public static PicFade_Mode MyPicFadeMode;

        public static void MakeEmptyImages()
        {
            Bitmap b = new Bitmap(20, 20, PixelFormat.Format24bppRgb);
            Graphics g = Graphics.FromImage(b);
            g.Clear(Color.Black);
            g.Dispose();
            // Both fields refer to the same bitmap object, so disposing one disposes the other.
            oldImage = b;
            newImage = b;
        }

        public static void SetNewImage(int width, int height, PictureBox control)
        {
            Bitmap sImage;
            Graphics sGraphic;
            // With no image or a size of 0 or less, newImage becomes a black bitmap of at least
            // 1×1. This avoids the exception the Bitmap constructor throws for a zero size.
            if (control.Image == null || width <= 0 || height <= 0)
            {
                Bitmap placeholder = new Bitmap(Math.Max(width, 1), Math.Max(height, 1), PixelFormat.Format24bppRgb);
                using (Graphics placeholderGraphics = Graphics.FromImage(placeholder))
                    placeholderGraphics.Clear(Color.Black);
                newImage = placeholder;
                return;
            }
            int wide = control.Image.Width;
            int tall = control.Image.Height;
            int sourceX = 0;
            int sourceY = 0;
            int left = 0;
            int top = 0;
            float ret1 = 0f;
            float ret2 = 0f;
            float ret3 = 0f;
            ret2 = (float)((double)width / (double)wide);
            ret3 = (float)((double)height / (double)tall);
            // The smaller scale factor wins, so the whole image fits, and the image is centered
            // along the other axis. For example, a 400×300 image into 800×400 gives ret2=2 and
            // ret3≈1.333. The image is then drawn 533×400 with left=133.
            if ((double)ret3 < (double)ret2)
            {
                ret1 = ret3;
                left = checked((int)Math.Round((double)(((float)width - (float)wide * ret1) / 2f)));
            }
            else
            {
                // When the two scales are equal, ret2 is used and both offsets stay 0.
                ret1 = ret2;
                top = checked((int)Math.Round((double)(((float)height - (float)tall * ret1) / 2f)));
            }
            int sourceWidth = checked((int)Math.Round((double)((float)wide * ret1)));
            int sourceHeight = checked((int)Math.Round((double)((float)tall * ret1)));
            sImage = new Bitmap(width, height, PixelFormat.Format24bppRgb);
            sGraphic = Graphics.FromImage(sImage);
            sGraphic.Clear(Color.Black);
            sGraphic.InterpolationMode = InterpolationMode.HighQualityBicubic;
            sGraphic.DrawImage(control.Image, new Rectangle(left, top, sourceWidth, sourceHeight), new Rectangle(sourceX, sourceY, wide, tall), GraphicsUnit.Pixel);
            sGraphic.Dispose();
            newImage = sImage;
        }
    }
}
