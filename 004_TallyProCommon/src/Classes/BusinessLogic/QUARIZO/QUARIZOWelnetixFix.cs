using System;

namespace TallyProCommon.Classes.BusinessLogic.QUARIZO
{
    public class QUARIZOWelnetixFix
    {
        /// <summary>
        /// TP_EmployeeNumber and EmployeeNumber are separate identifiers.
        /// </summary>
        public int TP_EmployeeNumber { get; set; }
        public int EmployeeNumber { get; set; }
        public string EmployeeName { get; set; }
        public WelnetixFixType FixType { get; set; }
        /// <summary>
        /// The description is just the enum member name, so renaming a WelnetixFixType value
        /// changes the displayed text.
        /// </summary>
        public string FixDescription => FixType.ToString();
        public object CurrentValue { get; set; }
        public object NewValue { get; set; }
        public object NewValue_BackRef { get; set; }
        public string WelnetixUpdateResult { get; set; }
        public int PKID { get; set; }
        public string Action { get; set; }
    }
}
