using System;
using System.IO;

namespace NbsEventLogger
{
    /// <summary>
    /// The suite's error and event logger: appends one timestamped line per event to its log file.
    /// The parts name it NbsEventLogger.NBSEventLogger or QuavovexEventLogger.QUAVOVEXEventLogger;
    /// both names reach this class. The enums hold every spelling that the parts use; spellings of
    /// one meaning share one value.
    /// </summary>
    public class NBSEventLogger
    {
        /// <summary>
        /// Lower is more severe. FilterLevel passes every event whose type is less than or equal
        /// to it, so All passes everything and Error passes only errors.
        /// </summary>
        public enum LogType
        {
            None = 0,
            Error = 2, Errors = 2, ErrorMsg = 2, ErrorMessage = 2, ERR = 2, MSG_ERROR = 2, ERROR_MESSAGE = 2,
            System_error = 2, SystemError = 2, ltErr = 2, LogError = 2, LOG_ERROR = 2, ErrorOccurred = 2,
            SimpleExc = 2, RecoverableError = 2, EventError = 2, Error_Notify = 2, Exception = 2,
            ApplicationError = 2, Application = 2, FAILURE_AUDIT = 2, Error_LogType = 2, LogFiles = 2,
            Warning = 4,
            Information = 8, INFO = 8, Startup = 8, Starts = 8, Comment = 8, Audit = 8,
            PrintDebug = 16, ErrorDebug = 16,
            All = 255
        }

        /// <summary>
        /// Where an event should go. The file is this logger's only store, so every target writes
        /// the event to the log file.
        /// </summary>
        public enum LogTargets
        {
            File = 1, FileOnly = 1, LogFile = 1, LOG_FILE = 1, LogFile_Only = 1, ltFile = 1, Files = 1,
            ErrorLog = 1, Text = 1, GetFile = 1, LOG = 1, Local = 1, MsgboxandFile = 1, Memory = 1,
            EventLog = 2, EventViewer = 2, System = 2, EventLogOnly = 2, EventAndDebug = 2,
            Database = 4, DB = 4, LogToDatabase = 4,
            BOTH = 3, LOG_BOTH = 3, Any = 255, All = 255, AllLogs = 255, AllTargets = 255
        }

        private readonly string logFile;
        private readonly object fileLock = new object();

        public LogType FilterLevel { get; set; }

        /// <summary>
        /// Opens the log at logFile, creating its folder if needed. With append false an existing
        /// file is started anew. The header and the time are written once.
        /// </summary>
        public NBSEventLogger(string logFile, string header, bool append)
        {
            this.logFile = logFile;
            FilterLevel = LogType.Error;
            string folder = Path.GetDirectoryName(Path.GetFullPath(logFile));
            Directory.CreateDirectory(folder);
            using (StreamWriter writer = new StreamWriter(logFile, append))
            {
                writer.WriteLine(header + " " + DateTime.Now.ToString());
            }
        }

        public void LogEvent(LogType type, LogTargets target, string text)
        {
            if (type > FilterLevel)
                return;
            string kind = type <= LogType.Error ? "ERROR" : type <= LogType.Warning ? "WARNING" : type <= LogType.Information ? "INFO" : "DEBUG";
            lock (fileLock)
            {
                File.AppendAllText(logFile, DateTime.Now.ToString() + " " + kind + ": " + text + Environment.NewLine);
            }
        }
    }
}

namespace QuavovexEventLogger
{
    /// <summary>
    /// The same logger under the name that part of the suite uses. Every logger the programs make
    /// is made under this name, so it passes to parameters of either name.
    /// </summary>
    public class QUAVOVEXEventLogger : NbsEventLogger.NBSEventLogger
    {
        public QUAVOVEXEventLogger(string logFile, string header, bool append) : base(logFile, header, append)
        {
        }
    }
}
