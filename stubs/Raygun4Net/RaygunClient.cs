// Stand-in for Mindscape.Raygun4Net.RaygunClient: instead of posting to the crash-report
// service, Send appends each report to a local log file.
using System;
using System.Collections.Generic;
using System.IO;
using System.Text;

namespace Mindscape.Raygun4Net
{
    public class RaygunClient
    {
        private static readonly object _lock = new object();
        private readonly string _apiKey;

        public RaygunClient(string apiKey)
        {
            // The key is kept but never read; the real client sends it with each report to
            // identify the application.
            _apiKey = apiKey;
        }

        // Reports go to the user's local application data, else the temp folder.
        private static string LogFilePath
        {
            get
            {
                var folder = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData);
                if (string.IsNullOrEmpty(folder)) folder = Path.GetTempPath();
                return Path.Combine(folder, "Raygun4Net", "crash-reports.log");
            }
        }

        public void Send(Exception exception, IList<string> tags)
        {
            if (exception == null) return;
            var sb = new StringBuilder();
            sb.AppendLine("==== " + DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss.fff") + " ====");
            sb.AppendLine("Tags: " + (tags == null ? "" : string.Join(", ", tags)));
            for (var e = exception; e != null; e = e.InnerException)
            {
                if (e != exception) sb.AppendLine("-- Inner exception --");
                sb.AppendLine(e.GetType().FullName + ": " + e.Message);
                sb.AppendLine(e.StackTrace);
            }
            try
            {
                var path = LogFilePath;
                lock (_lock)
                {
                    Directory.CreateDirectory(Path.GetDirectoryName(path));
                    File.AppendAllText(path, sb.ToString());
                }
            }
            catch (IOException) { }
            catch (UnauthorizedAccessException) { }
        }
    }
}
