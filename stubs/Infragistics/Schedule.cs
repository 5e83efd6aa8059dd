// Stand-in for the Infragistics WinForms suite: Infragistics.Win.UltraWinSchedule (calendar info with owners and appointments, saved in its own XML form; views list the appointments).
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Printing;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using System.Xml.Linq;
using Infragistics.Shared;

namespace Infragistics.Win.UltraWinSchedule
{
    [Flags] public enum CalendarInfoCategories { None = 0, Owners = 1, Appointments = 2, Holidays = 4, Notes = 8, All = 15 }
    public enum OwnerDisplayStyle { Default, Merged, Separate }
    public enum OwnerNavigationStyle { Default, Scrollbar, OwnersPage }
    public enum ResizeMode { Default, AutoSize, Fixed }
    public enum SchedulePrintStyle { DayView, WeekView, MonthView, Day = DayView, Week = WeekView, Month = MonthView }
    public enum ViewStyle { Default, Standard, Office2003, Office2007 }
    public enum DayViewGroupingStyle { UnGrouped, TimeGroupPerOwner, TimeGroupPerSelectedOwners }
    public enum AllowRecurringAppointments { Default, True, False }

    public enum RecurrencePatternType { Daily, Weekly, Monthly, Yearly }
    public enum RecurrencePatternFrequency { Daily, Weekly, Monthly, Yearly }
    public enum RecurrenceRangeLimit { NoLimit, LimitByNumberOfOccurrences, LimitByDate }
    public enum RecurrencePatternOccurrenceOfDayInMonth { None, First, Second, Third, Fourth, Last }
    /// <summary>Days as flags, bit n for DayOfWeek n (Sunday bit 0).</summary>
    [Flags] public enum RecurrencePatternDaysOfWeek { None = 0, Sunday = 1, Monday = 2, Tuesday = 4, Wednesday = 8, Thursday = 16, Friday = 32, Saturday = 64 }

    /// <summary>An appointment's recurrence: the pattern and range it repeats by.</summary>
    public class AppointmentRecurrence
    {
        public TimeSpan OccurrenceStartTime { get; set; }
        public TimeSpan OccurrenceDuration { get; set; }
        public RecurrencePatternType PatternType { get; set; }
        public RecurrencePatternFrequency PatternFrequency { get; set; }
        public int PatternInterval { get; set; } = 1;
        public int PatternDayOfMonth { get; set; }
        public int PatternMonthOfYear { get; set; }
        public RecurrencePatternDaysOfWeek PatternDaysOfWeek { get; set; }
        public RecurrencePatternOccurrenceOfDayInMonth PatternOccurrenceOfDayInMonth { get; set; }
        public RecurrenceRangeLimit RangeLimit { get; set; }
        public DateTime RangeStartDate { get; set; }
        public DateTime RangeEndDate { get; set; }
        public int RangeMaxOccurrences { get; set; }
    }

    public class Owner : SubObjectBase
    {
        internal UltraCalendarInfo Info;
        internal Owner(string key, string name) { Key = key; Name = name; }
        public string Name { get; set; }
        public bool Visible { get; set; } = true;
        public bool Locked { get; set; }
        public AppointmentsSubsetCollection GetAppointmentsInRange(DateTime start, DateTime end) =>
            new AppointmentsSubsetCollection(Info, Info?.Appointments.Where(a => a.OwnerKey == Key && a.StartDateTime < end && a.EndDateTime > start) ?? Enumerable.Empty<Appointment>());
    }

    /// <summary>Some of the calendar's appointments; Clear removes them from the calendar.</summary>
    public class AppointmentsSubsetCollection : List<Appointment>
    {
        readonly UltraCalendarInfo info;
        internal AppointmentsSubsetCollection(UltraCalendarInfo info, IEnumerable<Appointment> items) : base(items) { this.info = info; }
        public new void Clear() { foreach (var a in this) info?.Appointments.Remove(a); base.Clear(); }
    }

    public class OwnersCollection : KeyedList<Owner>
    {
        readonly UltraCalendarInfo info;
        internal OwnersCollection(UltraCalendarInfo info) { this.info = info; }
        public new Owner this[int index] => base[index];
        public new Owner this[string key] => base[key];
        public Owner Add(string key, string name) { var o = new Owner(key, name); Add(o); return o; }
        public Owner Add(string key) => Add(key, key);
        protected override void Added(Owner item) { item.Info = info; }
    }

    /// <summary>An appointment; a change to what the views show refreshes them.</summary>
    public class Appointment
    {
        internal UltraCalendarInfo Info;
        DateTime start, end; string subject = "", ownerKey = ""; bool allDay;
        void Changed() => Info?.Changed();
        public Appointment() { }
        public Appointment(DateTime start, DateTime end) { StartDateTime = start; EndDateTime = end; }
        public DateTime StartDateTime { get => start; set { start = value; Changed(); } }
        public DateTime EndDateTime { get => end; set { end = value; Changed(); } }
        public string Subject { get => subject; set { subject = value; Changed(); } }
        public string Description { get; set; } = "";
        public string Location { get; set; } = "";
        public bool AllDayEvent { get => allDay; set { allDay = value; Changed(); } }
        public object Tag { get; set; }
        public string OwnerKey { get => ownerKey; set { ownerKey = value; Changed(); } }
        public Owner Owner
        {
            get => Info != null && Info.Owners.IndexOf(OwnerKey) >= 0 ? Info.Owners[OwnerKey] : null;
            set => OwnerKey = value?.Key ?? "";
        }
    }

    public class AppointmentsCollection : List<Appointment>
    {
        readonly UltraCalendarInfo info;
        internal AppointmentsCollection(UltraCalendarInfo info) { this.info = info; }
        public new Appointment Add(Appointment a) { a.Info = info; base.Add(a); info.Changed(); return a; }
        public Appointment Add(DateTime start, DateTime end, string subject) => Add(new Appointment(start, end) { Subject = subject });
        public Appointment Add(DateTime start, string subject) => Add(start, start.AddMinutes(30), subject);
        public new void Clear() { base.Clear(); info.Changed(); }
        public new void Remove(Appointment a) { base.Remove(a); info.Changed(); }
        public void RemoveAllAppointmentsForOwner(Owner owner) { RemoveAll(a => a.OwnerKey == (owner?.Key ?? "")); info.Changed(); }
    }

    public class Week
    {
        internal Week(DateTime day) { FirstDate = day.Date.AddDays(-(((int)day.DayOfWeek - (int)CultureInfo.CurrentCulture.DateTimeFormat.FirstDayOfWeek + 7) % 7)); }
        public DateTime FirstDate { get; }
        public DateTime LastDate => FirstDate.AddDays(6);
    }

    public class Day
    {
        readonly UltraCalendarInfo info;
        internal Day(UltraCalendarInfo info, DateTime date) { this.info = info; Date = date.Date; }
        public DateTime Date { get; }
        public DayOfWeekInfo DayOfWeek => new DayOfWeekInfo(Date.DayOfWeek);
        public Week Week => new Week(Date);
        public bool Selected { get => info.SelectedDateRanges.Contains(Date); set { if (value) info.SelectedDateRanges.Add(Date, Date); else info.SelectedDateRanges.Remove(Date); } }
        /// <summary>Appointments that take place on this day.</summary>
        public List<Appointment> Appointments => info.Appointments.Where(a => a.StartDateTime < Date.AddDays(1) && (a.EndDateTime > Date || a.StartDateTime >= Date)).OrderBy(a => a.StartDateTime).ToList();
    }

    /// <summary>A weekday as the calendar sees it: Monday to Friday are work days.</summary>
    public class DayOfWeekInfo
    {
        internal DayOfWeekInfo(System.DayOfWeek day) { DayOfTheWeek = day; }
        public System.DayOfWeek DayOfTheWeek { get; }
        /// <summary>
        /// Work days are fixed here as Monday to Friday. In Infragistics, the work-day status of
        /// each weekday can be set on the calendar.
        /// </summary>
        public bool IsWorkDay => DayOfTheWeek != System.DayOfWeek.Saturday && DayOfTheWeek != System.DayOfWeek.Sunday;
    }

    public class DateRange { public DateRange(DateTime start, DateTime end) { StartDate = start.Date; EndDate = end.Date; } public DateTime StartDate { get; } public DateTime EndDate { get; } }
    public class SelectedDateRanges : List<DateRange>
    {
        public new DateRange Add(DateRange r) { base.Add(r); return r; }
        public DateRange Add(DateTime start, DateTime end) => Add(new DateRange(start, end));
        public DateRange Add(DateTime date) => Add(date, date);
        public DateRange Add(DateTime date, int days) => Add(date, date.AddDays(days - 1));
        public bool Contains(DateTime d) => this.Any(r => d.Date >= r.StartDate && d.Date <= r.EndDate);
        internal void Remove(DateTime d) => RemoveAll(r => r.StartDate == d.Date && r.EndDate == d.Date);
    }

    public class DisplayAppointmentDialogEventArgs : CancelEventArgs
    {
        public DisplayAppointmentDialogEventArgs(Appointment appointment, bool isExistingAppointment) { Appointment = appointment; IsExistingAppointment = isExistingAppointment; }
        public Appointment Appointment { get; }
        public bool IsExistingAppointment { get; }
    }
    public delegate void DisplayAppointmentDialogEventHandler(object sender, DisplayAppointmentDialogEventArgs e);

    /// <summary>Owners and appointments of a schedule; Save and Load write them to a stream as XML.</summary>
    public class UltraCalendarInfo : Component, ISupportInitialize
    {
        public UltraCalendarInfo() { Owners = new OwnersCollection(this); Appointments = new AppointmentsCollection(this); ActiveDay = new Day(this, DateTime.Today); }
        public UltraCalendarInfo(IContainer container) : this() { container?.Add(this); }
        public OwnersCollection Owners { get; }
        public AppointmentsCollection Appointments { get; }
        public SelectedDateRanges SelectedDateRanges { get; } = new SelectedDateRanges();
        public Day ActiveDay { get; set; }
        public DateTime MinDate { get; set; } = new DateTime(1900, 1, 1);
        public DateTime MaxDate { get; set; } = new DateTime(2100, 12, 31);
        public bool AllowRecurringAppointments { get; set; }
        /// <summary>Asks for a new appointment's dialog: BeforeDisplayAppointmentDialog may cancel it and show its own; uncancelled, the appointment is added as it is.</summary>
        public void DisplayAppointmentDialog(DateTime start, DateTime end, bool allDayEvent)
        {
            var a = new Appointment(start, end) { AllDayEvent = allDayEvent, Info = this };
            if (RaiseBeforeDialog(a, false)) Appointments.Add(a);
        }
        public event DisplayAppointmentDialogEventHandler BeforeDisplayAppointmentDialog;
        internal event EventHandler ContentsChanged;
        internal void Changed() => ContentsChanged?.Invoke(this, EventArgs.Empty);
        internal bool RaiseBeforeDialog(Appointment a, bool existing) { var e = new DisplayAppointmentDialogEventArgs(a, existing); BeforeDisplayAppointmentDialog?.Invoke(this, e); return !e.Cancel; }

        /// <summary>
        /// The createIfNull argument is ignored, and a new Day is returned for any date. In
        /// Infragistics, passing false can return null for a day the calendar has not yet created.
        /// </summary>
        public Day GetDay(DateTime date, bool createIfNull) => new Day(this, date);

        public void Save(Stream stream, CalendarInfoCategories categories)
        {
            var root = new XElement("CalendarInfo");
            if ((categories & CalendarInfoCategories.Owners) != 0)
                root.Add(new XElement("Owners", Owners.Select(o => new XElement("Owner", new XAttribute("Key", o.Key ?? ""), new XAttribute("Name", o.Name ?? ""), new XAttribute("Visible", o.Visible), new XAttribute("Locked", o.Locked)))));
            if ((categories & CalendarInfoCategories.Appointments) != 0)
                root.Add(new XElement("Appointments", Appointments.Select(a => new XElement("Appointment",
                    new XAttribute("Start", a.StartDateTime.ToString("o")), new XAttribute("End", a.EndDateTime.ToString("o")),
                    new XAttribute("AllDay", a.AllDayEvent), new XAttribute("Owner", a.OwnerKey ?? ""),
                    new XElement("Subject", a.Subject ?? ""), new XElement("Description", a.Description ?? ""), new XElement("Location", a.Location ?? ""),
                    new XElement("Tag", Convert.ToString(a.Tag, CultureInfo.InvariantCulture) ?? "")))));
            root.Save(stream);
        }

        public void Load(Stream stream, CalendarInfoCategories categories)
        {
            var root = XElement.Parse(new StreamReader(stream).ReadToEnd().TrimEnd((char)0)); // a saved blob may carry spare zero bytes after the XML
            if ((categories & CalendarInfoCategories.Owners) != 0)
                foreach (var o in root.Elements("Owners").Elements("Owner"))
                {
                    var key = (string)o.Attribute("Key");
                    var owner = Owners.IndexOf(key) >= 0 ? Owners[key] : Owners.Add(key, (string)o.Attribute("Name"));
                    owner.Name = (string)o.Attribute("Name"); owner.Visible = (bool?)o.Attribute("Visible") ?? true; owner.Locked = (bool?)o.Attribute("Locked") ?? false;
                }
            if ((categories & CalendarInfoCategories.Appointments) != 0)
                foreach (var a in root.Elements("Appointments").Elements("Appointment"))
                    Appointments.Add(new Appointment(DateTime.Parse((string)a.Attribute("Start"), CultureInfo.InvariantCulture, DateTimeStyles.RoundtripKind), DateTime.Parse((string)a.Attribute("End"), CultureInfo.InvariantCulture, DateTimeStyles.RoundtripKind))
                    {
                        AllDayEvent = (bool)a.Attribute("AllDay"), OwnerKey = (string)a.Attribute("Owner"),
                        Subject = (string)a.Element("Subject"), Description = (string)a.Element("Description"), Location = (string)a.Element("Location"),
                        Tag = (string)a.Element("Tag") == "" ? null : (string)a.Element("Tag"),
                    });
        }

        public void BeginInit() { }
        public void EndInit() { }
    }

    public class UltraCalendarLook : Component, ISupportInitialize
    {
        public UltraCalendarLook() { }
        public UltraCalendarLook(IContainer container) { container?.Add(this); }
        /// <summary>
        /// ViewStyle is only stored in this stub, and the list-based views never read it. In
        /// Infragistics it changes how the schedule controls are drawn.
        /// </summary>
        public ViewStyle ViewStyle { get; set; }
        public void BeginInit() { }
        public void EndInit() { }
    }

    /// <summary>Base of the schedule views: lists the calendar's appointments in the days the view covers.</summary>
    public class UltraScheduleControlBase : UltraControlBase
    {
        readonly ListView list = new ListView { Dock = DockStyle.Fill, View = View.Details, FullRowSelect = true, HideSelection = false };
        UltraCalendarInfo info;
        protected UltraScheduleControlBase()
        {
            list.Columns.Add("Date", 90); list.Columns.Add("Time", 90); list.Columns.Add("Owner", 100); list.Columns.Add("Subject", 250);
            Controls.Add(list);
            list.DoubleClick += (s, e) => { if (list.SelectedItems.Count == 1 && info != null && list.SelectedItems[0].Tag is Appointment a) info.RaiseBeforeDialog(a, true); };
        }
        public UltraCalendarInfo CalendarInfo
        {
            get => info;
            set { if (info != null) info.ContentsChanged -= Refill; info = value; if (info != null) info.ContentsChanged += Refill; Refill(this, EventArgs.Empty); }
        }
        public UltraCalendarLook CalendarLook { get; set; }
        public Owner ActiveOwner { get; set; }
        public bool ShowClickToAddIndicator { get; set; }
        public int MaximumOwnersInView { get; set; }
        public OwnerDisplayStyle OwnerDisplayStyle { get; set; }
        public OwnerNavigationStyle OwnerNavigationStyle { get; set; }
        protected virtual int DaysShown => 7;
        protected override void OnVisibleChanged(EventArgs e) { base.OnVisibleChanged(e); Refill(this, e); }

        void Refill(object sender, EventArgs e)
        {
            list.Items.Clear();
            if (info == null) return;
            var first = info.SelectedDateRanges.Count > 0 ? info.SelectedDateRanges.Min(r => r.StartDate) : info.ActiveDay?.Date ?? DateTime.Today;
            if (DaysShown == 7) first = new Week(first).FirstDate;
            foreach (var a in info.Appointments.Where(a => a.StartDateTime < first.AddDays(DaysShown) && a.EndDateTime >= first).OrderBy(a => a.StartDateTime))
                list.Items.Add(new ListViewItem(new[] { a.StartDateTime.ToShortDateString(), a.AllDayEvent ? "" : a.StartDateTime.ToShortTimeString() + "-" + a.EndDateTime.ToShortTimeString(), a.Owner?.Name ?? "", a.Subject }) { Tag = a });
        }
    }

    public class UltraDayView : UltraScheduleControlBase
    {
        public DayViewGroupingStyle GroupingStyle { get; set; }
        public int MaximumVisibleDays { get; set; } = 1;
        protected override int DaysShown => Math.Max(1, MaximumVisibleDays);
    }
    public class UltraWeekView : UltraScheduleControlBase { }
    public class UltraMonthViewSingle : UltraScheduleControlBase { protected override int DaysShown => 42; }
    public class UltraMonthViewMulti : UltraScheduleControlBase
    {
        public ResizeMode ResizeMode { get; set; }
        protected override int DaysShown => 31;
    }

    /// <summary>Prints the calendar's appointments as a dated list.</summary>
    public class UltraSchedulePrintDocument : PrintDocument
    {
        int next;
        public UltraSchedulePrintDocument() { }
        public UltraSchedulePrintDocument(IContainer container) { container?.Add(this); }
        public UltraCalendarInfo CalendarInfo { get; set; }
        public UltraCalendarLook CalendarLook { get; set; }
        /// <summary>
        /// PrintStyle is stored but never read here, so every style prints the same list of
        /// appointments. In Infragistics it selects a day, week or month print layout.
        /// </summary>
        public SchedulePrintStyle PrintStyle { get; set; }
        protected override void OnBeginPrint(PrintEventArgs e) { base.OnBeginPrint(e); next = 0; }
        protected override void OnPrintPage(PrintPageEventArgs e)
        {
            base.OnPrintPage(e);
            var items = CalendarInfo?.Appointments.OrderBy(a => a.StartDateTime).ToList() ?? new List<Appointment>();
            float y = e.MarginBounds.Top;
            var f = SystemFonts.DefaultFont; float lh = f.GetHeight(e.Graphics) + 2;
            while (next < items.Count && y + lh <= e.MarginBounds.Bottom)
            {
                var a = items[next++];
                e.Graphics.DrawString(a.StartDateTime.ToString("g") + "  " + (a.Owner?.Name ?? "") + "  " + a.Subject, f, Brushes.Black, e.MarginBounds.Left, y);
                y += lh;
            }
            e.HasMorePages = next < items.Count;
        }
    }
}
