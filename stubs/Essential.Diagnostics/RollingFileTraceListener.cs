// Stand-in for Essential.Diagnostics.RollingFileTraceListener (not served by NuGet): writes each
// trace event as one line to the file its path template names, with the tokens the program uses.
using System;
using System.Diagnostics;
using System.IO;
using System.Text.RegularExpressions;

namespace Essential.Diagnostics
{
    public class RollingFileTraceListener : TraceListener
    {
        private static readonly Regex Token = new Regex(@"\{(\w+)(?::([^}]*))?\}");
        private readonly string _filePathTemplate;
        private readonly object _lock = new object();

        public RollingFileTraceListener(string filePathTemplate)
        {
            _filePathTemplate = filePathTemplate;
            Template = "{DateTime:u} {EventType}: {Message}";
        }

        public string Template { get; set; }

        private static string Fill(string template, TraceEventType eventType, string message)
        {
            return Token.Replace(template, m =>
            {
                switch (m.Groups[1].Value)
                {
                    case "ApplicationName": return Path.GetFileNameWithoutExtension(AppDomain.CurrentDomain.FriendlyName);
                    case "DateTime": return m.Groups[2].Success ? DateTime.Now.ToString(m.Groups[2].Value) : DateTime.Now.ToString();
                    case "EventType": return eventType.ToString();
                    case "Message": return message;
                    // Only these four tokens are filled in this stub. Any other token, such as
                    // {Source}, {Thread} or {ProcessId}, stays in the text as written, while the
                    // library fills those too.
                    default: return m.Value;
                }
            });
        }

        private void WriteLine(TraceEventType eventType, string message)
        {
            string path = Fill(_filePathTemplate, eventType, string.Empty);
            lock (_lock)
            {
                string folder = Path.GetDirectoryName(path);
                if (!string.IsNullOrEmpty(folder)) Directory.CreateDirectory(folder);
                File.AppendAllText(path, Fill(Template, eventType, message) + Environment.NewLine);
            }
        }

        public override void TraceEvent(TraceEventCache eventCache, string source, TraceEventType eventType, int id, string message)
        {
            if (Filter == null || Filter.ShouldTrace(eventCache, source, eventType, id, message, null, null, null))
                WriteLine(eventType, message);
        }

        public override void TraceEvent(TraceEventCache eventCache, string source, TraceEventType eventType, int id, string format, params object[] args)
        {
            TraceEvent(eventCache, source, eventType, id, args == null ? format : string.Format(format, args));
        }

        public override void Write(string message)
        {
            WriteLine(TraceEventType.Verbose, message);
        }

        public override void WriteLine(string message)
        {
            WriteLine(TraceEventType.Verbose, message);
        }
    }
}
