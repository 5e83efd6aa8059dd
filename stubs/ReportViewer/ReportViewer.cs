// Stand-in for Microsoft ReportViewer (Microsoft.Reporting.WinForms) in remote mode: shows the report path and parameters it was given.
using System;
using System.Collections.Generic;
using System.Linq;
using System.Net;
using System.Windows.Forms;

namespace Microsoft.Reporting.WinForms
{
    public enum ProcessingMode { Local = 0, Remote = 1 }

    public class ReportParameter
    {
        public ReportParameter(string name, string value, bool visible) { Name = name; Values = new[] { value }; Visible = visible; }
        public ReportParameter(string name, string value) : this(name, value, true) { }
        public string Name { get; }
        public string[] Values { get; }
        public bool Visible { get; }
    }

    public class ReportServerCredentials
    {
        public ICredentials NetworkCredentials { get; set; }
    }

    public class ServerReport
    {
        internal readonly List<ReportParameter> Parameters = new List<ReportParameter>();
        public Uri ReportServerUrl { get; set; }
        public string ReportPath { get; set; }
        public ReportServerCredentials ReportServerCredentials { get; } = new ReportServerCredentials();
        public void SetParameters(IEnumerable<ReportParameter> parameters)
        {
            foreach (var p in parameters.Where(p => p != null))
            {
                Parameters.RemoveAll(x => x.Name == p.Name);
                Parameters.Add(p);
            }
        }
    }

    public class RenderingCompleteEventArgs : EventArgs
    {
        public RenderingCompleteEventArgs(Exception exception) { Exception = exception; }
        public Exception Exception { get; }
    }
    public delegate void RenderingCompleteEventHandler(object sender, RenderingCompleteEventArgs e);

    public class ReportViewer : Control
    {
        private readonly TextBox _text = new TextBox { Dock = DockStyle.Fill, Multiline = true, ReadOnly = true, ScrollBars = ScrollBars.Both };

        public ReportViewer() { Controls.Add(_text); }

        public ProcessingMode ProcessingMode { get; set; }
        public ServerReport ServerReport { get; } = new ServerReport();
        public BorderStyle BorderStyle { get => _text.BorderStyle; set => _text.BorderStyle = value; }
        /// <summary>
        /// These prompt settings are only stored and nothing here draws a parameter area, unlike
        /// the real viewer, which shows one.
        /// </summary>
        public bool PromptAreaCollapsed { get; set; }
        public bool ShowParameterPrompts { get; set; } = true;
        public bool ShowPromptAreaButton { get; set; } = true;

        public event RenderingCompleteEventHandler RenderingComplete;

        /// <summary>No report server can be reached here: the view lists the report it was asked for.</summary>
        public void RefreshReport()
        {
            var r = ServerReport;
            var lines = new List<string>
            {
                "Report server: " + (r.ReportServerUrl?.ToString() ?? "(none)"),
                "Report: " + (r.ReportPath ?? "(none)"),
                "The report server is not available, so the report cannot be rendered.",
                "Parameters:"
            };
            lines.AddRange(r.Parameters.Select(p => "  " + p.Name + " = " + string.Join(", ", p.Values)));
            _text.Text = string.Join(Environment.NewLine, lines);
            // The event fires at once, on the calling thread and with no error, while the real
            // viewer raises it only after rendering finishes in the background.
            RenderingComplete?.Invoke(this, new RenderingCompleteEventArgs(null));
        }
    }
}
