// Stand-in for Infragistics.Win's Appearance, FontData and the enums the show (001) and the
// editor (004) set in their Designers. Written from those call sites; the controls in this
// folder read these values when they paint.
using System.Drawing;

namespace Infragistics.Win
{
    public enum DefaultableBoolean { False, True }
    public enum HAlign { Center }
    public enum VAlign { Top, Middle }
    // Set only by number in the editor's Designer; a given BackColor2 is drawn as a top-to-bottom gradient.
    public enum GradientAlignment { }
    public enum ScaleImage { Never }
    public enum UIElementBorderStyle { None }
    // Any style but Button3d (also the editor's CType(20, ...)) draws a flat button without border.
    public enum UIElementButtonStyle { Button3d, FlatBorderless }

    public class FontData
    {
        public string Name { get; set; }
    }

    /// <summary>Colours, image and alignment that a control takes over when it is given this.</summary>
    public class Appearance
    {
        public Color BackColor { get; set; }
        public Color BackColor2 { get; set; }
        public GradientAlignment BackGradientAlignment { get; set; }
        public Color ForeColor { get; set; }
        public FontData FontData { get; } = new FontData();
        /// <summary>An Image, or the key of an image in the control's ImageList.</summary>
        public object Image { get; set; }
        public HAlign ImageHAlign { get; set; }
        public VAlign ImageVAlign { get; set; }
        public string TextHAlignAsString { get; set; }
        public string TextVAlignAsString { get; set; }

        internal ContentAlignment ImageAlign
        {
            get { return Align(ImageHAlign.ToString(), ImageVAlign.ToString()); }
        }

        internal ContentAlignment TextAlign
        {
            get { return Align(TextHAlignAsString, TextVAlignAsString); }
        }

        // "Left"/"Center"/"Right" and "Top"/"Middle"/"Bottom"; anything else counts as centred.
        internal static ContentAlignment Align(string h, string v)
        {
            int col = h == "Left" ? 0 : h == "Right" ? 2 : 1;
            int row = v == "Top" ? 0 : v == "Bottom" ? 2 : 1;
            return (ContentAlignment)(1 << (row * 4 + col));
        }
    }
}
