namespace fenmeVex
{
    /// <summary>
    /// Do not modify this file.  Changes should be made only if the corresponding code in the CSL is also changed, ideally at the point where the file gets copied to the CSL.
    /// 
    /// NOTE: Also ensure that the variables of these enumeration types are declared with a type of byte in class definition files.
    /// </summary>


    public class cslEnum
    {

        #region Enumerations

        /// <summary>
        /// Members take their default values from zero upward, so reordering or inserting members
        /// changes the stored byte values.
        /// </summary>
        public enum VirtualDeleteStatus : byte { Ignore, LiveOnly, DeletedOnly, Available = LiveOnly, NotDeleted = LiveOnly, Deleted = DeletedOnly, IsDeleted = DeletedOnly }

        public enum CSVExportTypes : byte { CommaSeparated, TabSeparated, EliminateCommasExtLedger, Immediate }

        public enum LicenceValidationMethod : byte { WebService, Assembly }

        /// <summary>
        /// Explicit values start at 1, so a zero byte matches neither origin. The business objects' switches name
        /// the client side (their calls go through TpWs) and the server side (their SQL runs on dc) by several
        /// names; each name is one of the two origins, so every object takes the client's or the server's path.
        /// </summary>
        public enum CallOriginEnum : byte { FromClient = 1, FromServer = 2, Client = FromClient, Server = FromServer, Desktop = FromClient, Live = FromClient, WinApp = FromClient, TpApp = FromClient, cofClient = FromClient, ClientApplication = FromClient, WebService = FromClient, WebClient = FromClient, ClientAppCalledViaWebService = FromClient, WebApp = FromClient, ExcAddIn = FromServer, Tallyman = FromServer, cofServer = FromServer, ServerApplication = FromServer, Direct = FromServer, ClientAppCalledDirect = FromServer, WindowsApp = FromServer, UBZ = 3, AppWeb, Win = FromClient }

        public enum DeleteMethod : byte { Physical, Virtual, HardDelete = Physical, VirtualDelete = Virtual }

        /// <summary>
        /// Declared as short so the negative sentinels fit; the values below -1 and -1 mark a type
        /// that is not known and the absence of a file.
        /// </summary>
        public enum FileTypes : short
        {
            Unknown = -2, NoFile = -1, MSWord = 0, MSExcel = 1, PDF = 2, RichTextFormat = 3, PlanText = 4, Html = 5, TxTextInternal = 6, Xml = 7
        }

        public enum MailFormat : byte { PlainText, Html, Text = PlainText, talvilixText = PlainText }

        public enum SmtpServerUsage : byte { UseDefault = 0, UseSendGrid = 1, UseSendGridAPI = 2, UseMailKit = 3, SendGrid = UseSendGrid, Unknown = 255 }

        public enum Alignments : byte { Left = 0, Centre = 1, Right = 2, Justify = 3 }

        public enum ToolbarControlTypes : byte { Button = 1, Label = 2, ImageAndLabel = 3 }

        public enum AllowDisallow : byte { NotSet, Allow, Disallow, None = NotSet }

        /// <summary>
        /// Members are numbered from zero in declaration order; keep that order stable.
        /// </summary>
        public enum TALVILIXDataTypes : short
        {
            talvilixString, talvilixNumeric, talvilixBoolean, talvilixDateTime
        }

        public enum ReportTypes : byte { SqlServerReportingServices = 1, DataReportView = 2, Report = SqlServerReportingServices, ReportView = DataReportView }

        public enum AllowNodeResult : byte { Allow, DisallowNode, DisallowParent }

        public enum cslReportViewOutputType : byte { Grid, PieChart, LineChart, ColumnChart, BarChart }

        public enum cslChartOutputCategory : byte { Unknown, PieOrDonut, XYAggregate }

        #endregion


    }
}
