namespace fenmeVex
{
    public class cslConst
    {
        /// <summary>
        /// Every key below begins with this prefix, so changing it renames all of them at once, and
        /// values stored under the old names are no longer found.
        /// </summary>
        public const string Prefix = "cslWeb_324798_";
        public const string ThisApp = Prefix + "ThisApp";
        public const string ThisProductApp = Prefix + "ThisProductApp";
        public const string ThisUser = Prefix + "ThisUser";

        /// The current page code, for putting on the current page...
        public const string CurrentPageCode = Prefix + "CurrentPageCode";

        /// holds the list of data views.
        public const string DataViews = Prefix + "DataViews";

        ///  holds the list of data view grids.
        public const string DataGrids = Prefix + "DataViewGrids";

        ///  holds the list of data forms.
        public const string DataForms = Prefix + "DataForms";

        ///  holds the last popup error text
        public const string PopupErrorText = Prefix + "PopupErrorText";
    }
}
