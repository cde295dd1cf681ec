/*
 * A static logger that sends every message through one TraceSource named "MainTrace" to a rolling
 * log file in the user application data folder. The static constructor builds the message
 * formatter, the finalizer sentinel and the source, then reads the level from GlobalSettings,
 * swaps in the file listener and only then sets _isValid. Each Log method writes only while
 * _isValid is true, so LogEnd, which flushes and clears the flag, silently drops any later call.
 * Messages are written as the category, a tab, then the text.
 */
using System;
using System.Diagnostics;
using System.Linq;
using IxviLin.Common.UserSettings;
using IxviLin.Common.Utils.Extensions;
using Essential.Diagnostics;

namespace IxviLin.Common.Utils
{
    public static class EventLogger
    {
        #region Constructor & Destructor

        /// <summary>
        /// One shared source for the whole process; Dispose closes it.
        /// </summary>
        private static readonly TraceSource _traceSource;
        /// <summary>
        /// Gate checked by every Log method; it is true only between the end of the static
        /// constructor and either LogEnd or Dispose.
        /// </summary>
        private static bool _isValid;
        /// <summary>
        /// Builds the "category&lt;TAB&gt;message" text, e.g. ("N", "timeout") gives "N\ttimeout";
        /// an empty category leaves the line starting with a tab.
        /// </summary>
        private static readonly Func<string, string, string> _formatMsg;

        #region Event Group Constants

        public const String FortranEvent = "F";
        public const String NetEvent = "B";
        public const String GraphsEvent = "G";
        public const String IoEvent = "I";
        public const String NetworkEvent = "N";
        public const String VisualisationEvent = "V";
        public const String NoticeBugEvent = "NB";
        public const String NoticeWarnEvent = "NW";

        #endregion

        /// <summary>
        /// _formatMsg and _traceSource must be set before SetLevel, because its catch branch
        /// formats a message and writes to the source.
        /// </summary>
        static EventLogger()
        {
            _formatMsg = (grp, msg) => string.Format("{0}\t{1}", grp, msg);
            _finalise = new Destructor();
            _traceSource = new TraceSource("MainTrace");
            SetLevel();
            // Drops any listeners the source already had, so output goes only to the rolling file
            // listener added next.
            _traceSource.Listeners.Clear();
            // The {DateTime:yyyy-MM} token in the file name starts a new file each month; reading
            // UserApplicationDataFolder here creates that folder if needed.
            _traceSource.Listeners.Add(
                new RollingFileTraceListener(
                    FileSystemUtils.UserApplicationDataFolder + @"/{ApplicationName}-{DateTime:yyyy-MM}.log")
                    {
                        Template = "{DateTime:u} \t{EventType}: \t{Message}"
                    }
                );
            _isValid = true;
        }

        /// <summary>
        /// Static classes cannot have finalizers, so this private instance, held in a static field,
        /// runs Dispose when it is finalized and swallows any error there.
        /// </summary>
        private sealed class Destructor
        {
            ~Destructor()
            {
                try { Dispose(); }
                catch { /* Ignore exceptions. */ }
            }
        }

        private static readonly Destructor _finalise;

        private static void Dispose()
        {
            _isValid = false;
            _traceSource.Listeners.Clear();
            _traceSource.Flush();
            _traceSource.Close();
        }

        #endregion

        /// <summary>
        /// Combines the configured level names with a bitwise OR into one switch level. Any
        /// exception, including the one Aggregate throws on an empty list, falls back to Error and
        /// logs a Critical event. It can be called again to re-read the settings.
        /// </summary>
        public static void SetLevel()
        {
            try
            {
                _traceSource.Switch.Level = GlobalSettings.Instance.EventLevels
                    .Cast<string>()                                                      // strings
                    .Select(s => s.ToEnum<SourceLevels>())                               // SourceLevels
                    .Aggregate((x, y) => x | y);                                         // combined
            }
            catch (Exception e)
            {
                _traceSource.Switch.Level = SourceLevels.Error;
                _traceSource.TraceEvent(TraceEventType.Critical, 0, _formatMsg.Invoke(string.Empty, "SetLevel() failure, level set to 'Error', failure: " + e.Message));
            }
        }

        public static void LogError(string msg)
        {
            LogError(msg, String.Empty);
        }

        public static void LogError(string msg, string category)
        {
            if (_isValid)
                _traceSource.TraceEvent(TraceEventType.Error, 0, _formatMsg.Invoke(category, msg));
        }

        public static void LogWarning(string msg)
        {
            LogWarning(msg, string.Empty);
        }

        public static void LogWarning(string msg, string category)
        {
            if (_isValid)
                _traceSource.TraceEvent(TraceEventType.Warning, 0, _formatMsg.Invoke(category, msg));
        }

        public static void LogInfo(string msg)
        {
            LogInfo(msg, string.Empty);
        }

        public static void LogInfo(string msg, string category)
        {
            if (_isValid)
                _traceSource.TraceEvent(TraceEventType.Information, 0, _formatMsg.Invoke(category, msg));
        }

        public static void LogVerbose(string msg)
        {
            LogVerbose(msg, string.Empty);
        }

        public static void LogVerbose(string msg, string category)
        {
            if (_isValid)
                _traceSource.TraceEvent(TraceEventType.Verbose, 0, _formatMsg.Invoke(category, msg));
        }

        public static void LogStart()
        {
            if (_isValid)
                _traceSource.TraceEvent(TraceEventType.Start, 0, _formatMsg.Invoke(string.Empty, "Application has started"));
        }

        /// <summary>
        /// Flushes the source, then clears _isValid so the stop event is the last entry written;
        /// the listeners are closed only later, by Dispose.
        /// </summary>
        public static void LogEnd(string msg)
        {
            if (_isValid)
            {
                _traceSource.TraceEvent(TraceEventType.Stop, 0, _formatMsg.Invoke(string.Empty, msg));
                _traceSource.Flush();
                _isValid = false;
            }
        }
    }
}
