using System;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Drawing.Imaging;
using System.Reflection;
using System.Windows.Forms;

namespace VMMSHOW
{
    /// <summary>
    /// Slide transition: reveals a new image over the target's BackgroundImage (the outgoing
    /// slide) through a growing circle, square, swipe or blinds, or by dissolving, in a given
    /// number of steps about 28 ms apart. Each step is set on the target's named image property
    /// ("Image"); the last one leaves the new image itself there. Cancel stops at the current
    /// step and leaves the target's images to the caller.
    /// </summary>
    public class clsPicFade
    {
        private const int STEP_MS = 28;

        private readonly Image _newImage;
        private readonly Control _target;
        private readonly PropertyInfo _property;
        private readonly modPictures.PicFade_Mode _mode;
        private readonly int _steps;
        private readonly Timer _timer = new Timer();
        private int _step;
        private Image _frame;

        internal clsPicFade(Image newImage, Control target, string sProperty, modPictures.PicFade_Mode mode, int iSteps)
        {
            _newImage = newImage;
            _target = target;
            _property = target.GetType().GetProperty(sProperty, typeof(Image));
            _mode = mode;
            _steps = Math.Max(1, iSteps);
            _timer.Interval = STEP_MS;
            _timer.Tick += Timer_Tick;
        }

        public void Start()
        {
            _step = 0;
            _timer.Start();
        }

        public void Cancel()
        {
            _timer.Stop();
        }

        private void Timer_Tick(object sender, EventArgs e)
        {
            if (_target.IsDisposed)
            {
                Cancel();
                return;
            }
            _step++;
            Image old = _frame;
            if (_step >= _steps)
            {
                Cancel();
                _frame = null;
                _property.SetValue(_target, _newImage, null);
            }
            else
            {
                _frame = MakeFrame((float)_step / _steps);
                _property.SetValue(_target, _frame, null);
            }
            if (old != null)
                old.Dispose();
        }

        // One step: transparent everywhere but the part of the new image revealed so far.
        private Image MakeFrame(float p)
        {
            int w = _newImage.Width;
            int h = _newImage.Height;
            Bitmap frame = new Bitmap(w, h, PixelFormat.Format32bppArgb);
            using (Graphics g = Graphics.FromImage(frame))
            {
                Rectangle all = new Rectangle(0, 0, w, h);
                if (_mode == modPictures.PicFade_Mode.Dissolve)
                {
                    ColorMatrix cm = new ColorMatrix { Matrix33 = p };
                    using (ImageAttributes ia = new ImageAttributes())
                    {
                        ia.SetColorMatrix(cm);
                        g.DrawImage(_newImage, all, 0, 0, w, h, GraphicsUnit.Pixel, ia);
                    }
                    return frame;
                }
                using (GraphicsPath path = RevealPath(w, h, p))
                {
                    g.SetClip(path);
                    g.DrawImage(_newImage, all, 0, 0, w, h, GraphicsUnit.Pixel);
                }
            }
            return frame;
        }

        private GraphicsPath RevealPath(int w, int h, float p)
        {
            GraphicsPath path = new GraphicsPath();
            const int SLATS = 10;
            switch (_mode)
            {
                case modPictures.PicFade_Mode.Circle:
                    {
                        // The circle grows from the centre until it covers the corners.
                        float r = p * (float)Math.Sqrt(w * w + h * h) / 2f;
                        path.AddEllipse(w / 2f - r, h / 2f - r, 2 * r, 2 * r);
                        break;
                    }
                case modPictures.PicFade_Mode.Square:
                    path.AddRectangle(new RectangleF(w / 2f * (1 - p), h / 2f * (1 - p), w * p, h * p));
                    break;
                case modPictures.PicFade_Mode.SwipeDown:
                    path.AddRectangle(new RectangleF(0, 0, w, h * p));
                    break;
                case modPictures.PicFade_Mode.SwipeUp:
                    path.AddRectangle(new RectangleF(0, h * (1 - p), w, h * p));
                    break;
                case modPictures.PicFade_Mode.SwipeLeft:
                    path.AddRectangle(new RectangleF(w * (1 - p), 0, w * p, h));
                    break;
                case modPictures.PicFade_Mode.SwipeRight:
                    path.AddRectangle(new RectangleF(0, 0, w * p, h));
                    break;
                case modPictures.PicFade_Mode.BlindsHorizontal:
                    for (int i = 0; i < SLATS; i++)
                        path.AddRectangle(new RectangleF(0, h * i / (float)SLATS, w, h * p / SLATS));
                    break;
                default:
                    for (int i = 0; i < SLATS; i++)
                        path.AddRectangle(new RectangleF(w * i / (float)SLATS, 0, w * p / SLATS, h));
                    break;
            }
            return path;
        }
    }
}
