// Stand-in for TX Text Control's enums, settings and small types (TXTextControl namespace).
using System;
using System.Drawing;

namespace TXTextControl
{
    // StreamType and BinaryStreamType share their numbers: callers convert one to the other by value.
    public enum StreamType { PlainText = 1, RichTextFormat = 2, HTMLFormat = 4, InternalFormat = 8, MSWord = 16, XMLFormat = 32, InternalUnicodeFormat = 64, UnicodePlainText = 128, AdobePDF = 256, WordprocessingML = 512 }
    public enum BinaryStreamType { InternalFormat = 8, MSWord = 16, InternalUnicodeFormat = 64, AdobePDF = 256, WordprocessingML = 512 }
    public enum StringStreamType { PlainText = 1, RichTextFormat = 2, HTMLFormat = 4, XMLFormat = 32, InternalUnicodeFormat = 64 }
    public enum AppendSettings { None = 0, StartWithNewParagraph = 1 }
    public enum EditMode { Edit = 0, ReadOnly = 1, ReadAndSelect = 2 }
    public enum ViewMode { Normal = 0, PageView = 1, SimpleControl = 2 }
    [Flags] public enum FindOptions { None = 0, MatchCase = 1, Reverse = 2 }
    [Flags] public enum HeaderFooterType { Header = 1, Footer = 2, FirstPageHeader = 4, FirstPageFooter = 8 }
    [Flags] public enum HeaderFooterActivationStyle { ActivateDblClick = 0 }
    public enum HorizontalAlignment { Left = 0, Center = 1, Right = 2 }
    [Flags] public enum ImageInsertionMode { AsCharacter = 1, DisplaceText = 2, AboveTheText = 4, FixedOnPage = 16, MoveWithText = 32 }
    [Flags] public enum TextFrameInsertionMode { AsCharacter = 1, DisplaceText = 2, AboveTheText = 4, FixedOnPage = 16, MoveWithText = 32 }
    public enum TableAddPosition { Before = 0, After = 1 }
    public enum ListType { None = 0, NoList = 0, Bulleted = 1, Numbered = 2 }
    public enum NumberFormat { ArabicNumbers = 0, Letters = 1, CapitalLetters = 2, RomanNumbers = 3, SmallRomanNumbers = 4 }

    /// <summary>Page margins in hundredths of an inch.</summary>
    public class PageMargins
    {
        public PageMargins() { }
        public PageMargins(double left, double top, double right, double bottom) { Left = left; Top = top; Right = right; Bottom = bottom; }
        public double Left { get; set; } = 100;
        public double Top { get; set; } = 100;
        public double Right { get; set; } = 100;
        public double Bottom { get; set; } = 100;
        internal PageMargins Copy() => new PageMargins(Left, Top, Right, Bottom);
    }

    /// <summary>Page size in hundredths of an inch (A4 by default).</summary>
    public class PageSize
    {
        public PageSize() { }
        public PageSize(double width, double height) { Width = width; Height = height; }
        public double Width { get; set; } = 826.77;
        public double Height { get; set; } = 1169.29;
        internal PageSize Copy() => new PageSize(Width, Height);
    }

    public class LoadSettings
    {
        public PageMargins PageMargins { get; set; }
        public PageSize PageSize { get; set; }
    }

    public class SaveSettings
    {
        public PageMargins PageMargins { get; set; }
        public PageSize PageSize { get; set; }
        public string SavedFile { get; internal set; }
    }

    public class ListFormat
    {
        public ListType Type { get; set; }
        public NumberFormat NumberFormat { get; set; }
        public int Level { get; set; } = 1;
        public int LeftIndent { get; set; }
        public int HangingIndent { get; set; } = 360;
    }

    public class Page
    {
        internal Page(int number, Rectangle bounds) { Number = number; Bounds = bounds; }
        public int Number { get; }
        public Rectangle Bounds { get; }
    }

    public class Image
    {
        public Image() { }
        public Image(System.Drawing.Image image) { Picture = image; }
        public System.Drawing.Image Picture { get; internal set; }
        public string Name { get; set; }
        public bool Sizeable { get; set; } = true;
        public bool Moveable { get; set; } = true;
        internal int Page { get; set; }
        internal Point Location { get; set; }
    }

    public class TextFrame
    {
        public TextFrame(Size size) { Size = size; }
        public Size Size { get; }
    }

    /// <summary>Plain toolbar, ruler and status bar controls the text control is bound to.</summary>
    public class ButtonBar : ToolStripLike { }
    public class RulerBar : ToolStripLike { }
    public class StatusBar : ToolStripLike { }
    public class ToolStripLike : System.Windows.Forms.Control
    {
        /// <summary>
        /// In this stub the three bars are blank controls 24 pixels high, whereas TX Text Control's
        /// bars show formatting buttons, a ruler and status fields tied to the bound text control.
        /// </summary>
        public ToolStripLike() { Height = 24; }
    }

    public class DocumentLinkEventArgs : EventArgs
    {
        public DocumentLinkEventArgs(object link) { DocumentLink = link; }
        public object DocumentLink { get; }
    }
    public class HeaderFooterEventArgs : EventArgs
    {
        public HeaderFooterEventArgs(HeaderFooter hf) { HeaderFooter = hf; }
        public HeaderFooter HeaderFooter { get; }
    }
    public class TextFieldEventArgs : EventArgs
    {
        public TextFieldEventArgs(TextField f) { TextField = f; }
        public TextField TextField { get; }
    }
    public class ImageEventArgs : EventArgs
    {
        public ImageEventArgs(Image i) { Image = i; }
        public Image Image { get; }
    }
    public class TextFrameEventArgs : EventArgs
    {
        public TextFrameEventArgs(TextFrame f) { TextFrame = f; }
        public TextFrame TextFrame { get; }
    }
    public delegate void DocumentLinkEventHandler(object sender, DocumentLinkEventArgs e);
    public delegate void HeaderFooterEventHandler(object sender, HeaderFooterEventArgs e);
    public delegate void TextFieldEventHandler(object sender, TextFieldEventArgs e);
    public delegate void ImageEventHandler(object sender, ImageEventArgs e);
    public delegate void TextFrameEventHandler(object sender, TextFrameEventArgs e);
}
