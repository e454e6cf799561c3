// Stand-in for the Infragistics grid: the look settings (Infragistics.Win, Infragistics.Win.UltraWinScrollBar)
// that the program's designer code sets; UltraGrid paints with them.
using System.Drawing;
using System.Windows.Forms;

namespace Infragistics.Win
{
    /// <summary>Colours, font and text alignment of a grid element; Empty/null means "inherit".</summary>
    public class Appearance
    {
        private FontData _fontData;

        public Color BackColor { get; set; }
        public Color BorderColor { get; set; }
        public Color ForeColor { get; set; }
        public Color ForeColorDisabled { get; set; }
        public FontData FontData { get { return _fontData ?? (_fontData = new FontData()); } }
        public string TextHAlignAsString { get; set; }
        public string TextVAlignAsString { get; set; }

        /// <summary>Text flags for TextRenderer from the alignment strings ("Left"/"Center"/"Right", "Top"/"Middle"/"Bottom").</summary>
        internal static TextFormatFlags Align(string h, string v)
        {
            TextFormatFlags flags = TextFormatFlags.SingleLine | TextFormatFlags.NoPrefix | TextFormatFlags.EndEllipsis;
            flags |= h == "Right" ? TextFormatFlags.Right : h == "Center" ? TextFormatFlags.HorizontalCenter : TextFormatFlags.Left;
            return flags | (v == "Top" ? TextFormatFlags.Top : v == "Bottom" ? TextFormatFlags.Bottom : TextFormatFlags.VerticalCenter);
        }
    }

    /// <summary>Font settings of an appearance.</summary>
    public class FontData
    {
        public string Name { get; set; }
    }

    /// <summary>A yes/no setting that can be left to its default.</summary>
    public enum DefaultableBoolean
    {
        Default,
        True,
        False,
    }

    public enum HeaderStyle
    {
        Standard,
    }
}

namespace Infragistics.Win.UltraWinScrollBar
{
    /// <summary>Look of the grid's scroll bars (the grid uses the standard WinForms scroll bar).</summary>
    public class ScrollBarLook
    {
        public ScrollBarViewStyle ViewStyle { get; set; }
    }

    public enum ScrollBarViewStyle
    {
        Standard,
    }
}
