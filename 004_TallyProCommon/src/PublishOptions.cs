/*
 * Holds page and font settings for publishing a report; each new instance starts at A4 paper,
 * portrait, 39 on every margin and Arial at size 8, and any value can be changed afterwards.
 */
namespace TallyProCommon
{
    public class PublishOptions
    {
        public PublishOptions()
        {
            PaperSize = "A4";
            Landscape = false;
            MarginTop = 39;
            MarginBottom = 39;
            MarginLeft = 39;
            MarginRight = 39;
            FontName = "Arial";
            FontSize = 8;
        }

        public int MarginTop { get; set; }
        public int MarginBottom { get; set; }
        public int MarginLeft { get; set; }
        public int MarginRight { get; set; }

        public string PaperSize { get; set; }

        public bool Landscape { get; set; }

        public string FontName { get; set; }

        public float FontSize { get; set; }
    }
}
