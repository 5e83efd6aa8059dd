// The target of a clicked menu item, toolbar button or navigation link; the tag form is "type#target#parameter#extradata#customdll".
namespace fenmeVex
{
    public class talvilixLink
    {
        public talvilixLink(talvilixMenuItemBase.ItemTypes itemType, string target, string parameter, string extraData, string customDll)
        {
            ItemType = itemType;
            // Null arguments become empty strings, so no property is null straight after
            // construction.
            Target = target ?? string.Empty;
            Parameter = parameter ?? string.Empty;
            ExtraData = extraData ?? string.Empty;
            CustomDll = customDll ?? string.Empty;
        }

        /// <summary>
        /// Splits on '#', so no part can itself contain '#'; missing parts become empty and parts
        /// after the fifth are ignored. For example "4#DoExport#Sales" gives CustomFunction, Target
        /// "DoExport", Parameter "Sales", and empty ExtraData and CustomDll.
        /// </summary>
        public talvilixLink(string tag)
        {
            string[] parts = (tag ?? string.Empty).Split('#');
            byte type;
            // A first part that is empty, not a number or above 255 leaves ItemType at its default
            // 0, which is Browse.
            if (byte.TryParse(parts[0], out type)) ItemType = (talvilixMenuItemBase.ItemTypes)type;
            Target = parts.Length > 1 ? parts[1] : string.Empty;
            Parameter = parts.Length > 2 ? parts[2] : string.Empty;
            ExtraData = parts.Length > 3 ? parts[3] : string.Empty;
            CustomDll = parts.Length > 4 ? parts[4] : string.Empty;
        }

        public talvilixMenuItemBase.ItemTypes ItemType { get; set; }
        public string Target { get; set; }
        public string Parameter { get; set; }
        public string ExtraData { get; set; }
        public string CustomDll { get; set; }
    }
}
