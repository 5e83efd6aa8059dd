/*
 * Holds splash, style and app icon content as raw byte arrays.
 */
namespace fenmeVex.Classes
{
    public class talvilixCustomResourceDownload
    {
        public byte[] CustomSplash { get; set; }
        public byte[] CustomStyle { get; set; }
        public byte[] CustomAppIcon { get; set; }
    }
}
