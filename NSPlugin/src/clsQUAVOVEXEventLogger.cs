using System;
using System.IO;
using System.Threading;
using Microsoft.VisualBasic;

namespace NSPlugin
{
    /// <summary>
    /// Writes timestamped lines to one log file. A mutex serialises writers, and the file is cut in
    /// half once it grows past about 5 MB.
    /// </summary>
    public class clsQUAVOVEXEventLogger
    {
        string msDefaultLogFile = "C:\\QUAVOVEXEventLog.log";
        string msLogFile = "";
        string msLogHeader;

        LogType miFilterLevel;
        Mutex mMutex; 

        public LogType FilterLevel
        {
            get
            {
                return miFilterLevel;
            }
            set
            {
                miFilterLevel = value;
            }
        }

        /// <summary>
        /// An empty LogFile falls back to the default path. The header plus the current time is
        /// appended once at startup. Filtering starts at ERR, so INFO and DEBUG events are dropped
        /// until FilterLevel is raised.
        /// </summary>
        public clsQUAVOVEXEventLogger(string LogFile, string LogHeader)
        {
            msLogFile = LogFile;
            msLogHeader = LogHeader;
            miFilterLevel = LogType.ERR;

            if (msLogFile == "")
                msLogFile = msDefaultLogFile;

            FileInfo logFInfo = new FileInfo(msLogFile);
            StreamWriter logF;
            if (logFInfo.Exists)
            {
                logF = logFInfo.AppendText();
            }
            else
            {
                logF = new StreamWriter(msLogFile);
            }

            if (logF != null)
            {
                logF.WriteLine(msLogHeader + Convert.ToString(DateAndTime.Now));
                logF.Close();
            }

            // The mutex has no name, so it only orders writers inside this process, not other
            // processes sharing the file.
            mMutex = new Mutex();
        }
      
        /// <summary>
        /// Levels compare by numeric value, so a lower number is more severe. A filter passes every
        /// level less than or equal to it; for example, WARNING (4) passes CRITICAL, ERR and
        /// WARNING.
        /// </summary>
        public enum LogType
        {
            NONE = 0,
            CRITICAL = 1,
            ERR = 2,
            WARNING = 4,
            INFO = 8,
            DEBUG = 16,
            OTHER = 32,
            ALL = 255
        }

        public enum LogTargets
        {
            NONE = 0,
            FILE = 1,
            DATABASE = 2,
            SERVER_EVENT_LOG = 4,
            CONSOLE = 8,
            ALL = 255
        }

        public void LogEvent(LogType EvType, LogTargets EvTarget, string Ev)
        {
            StreamWriter logF;
            StreamReader logR;
            FileInfo logFInfo;
            string EvTypeStr = "";

            // NONE (0) is never filtered out, and a NONE filter still lets NONE events through.
            if (EvType > miFilterLevel)
                return;

            // Only FILE or ALL lead to a write. Any other target, or a mix of flags, writes
            // nothing.
            if (EvTarget == LogTargets.FILE | EvTarget == LogTargets.ALL)
            {
                try
                {
                    if (mMutex != null)
                    {

                        switch (EvType)
                        {
                            case LogType.NONE:
                                EvTypeStr = "NONE: ";
                                break;
                            case LogType.CRITICAL:
                                EvTypeStr = "CRITICAL: ";
                                break;
                            case LogType.ERR:
                                EvTypeStr = "ERROR: ";
                                break;
                            case LogType.WARNING:
                                EvTypeStr = "WARNING: ";
                                break;
                            case LogType.DEBUG:
                                EvTypeStr = "DEBUG: ";
                                break;
                            case LogType.INFO:
                                EvTypeStr = "INFO: ";
                                break;
                            case LogType.ALL:
                                EvTypeStr = "ALL: ";
                                break;
                            case LogType.OTHER:
                                EvTypeStr = "OTHER: ";
                                break;
                        }
                        // The label is built before taking the lock so the lock is held only for
                        // the file work.
                        mMutex.WaitOne();
                        logFInfo = new FileInfo(msLogFile);

                        if (!logFInfo.Exists)
                        {
                            logF = logFInfo.CreateText();
                        }
                        else if (logFInfo.Length > 5120000)
                        {
                            logR = logFInfo.OpenText();
                            string logRTxt = logR.ReadToEnd();
                            // Keeps roughly the second half of the text. For example, 6,000,000
                            // characters become the last 3,000,001, counting from the middle
                            // character. The cut can fall in the middle of a line.
                            logRTxt = Strings.Mid(logRTxt, (int)Strings.Len(logRTxt) / 2);
                            logR.Close();
                            logFInfo.Delete();
                            logF = logFInfo.CreateText();
                            logF.Write(logRTxt);
                            logF.WriteLine("CRITICAL: " + Convert.ToString(DateAndTime.Now) + " Event Log reached size limit and was truncated.");

                        }
                        else
                        {
                            logF = logFInfo.AppendText();
                        }

                        if (logF != null)
                        {
                            EvTypeStr = EvTypeStr + Convert.ToString(DateAndTime.Now);
                            EvTypeStr = EvTypeStr + "  " + Ev;
                            logF.WriteLine(EvTypeStr);
                            logF.Close();
                        }

                        logFInfo = null;

                        // Any exception above skips this line, so the catch below must release the
                        // mutex. A failed release there is ignored.
                        mMutex.ReleaseMutex();
                    }
                }
                catch (Exception ex)
                {
                    try
                    {
                        mMutex.ReleaseMutex();
                    }
                    catch (Exception ex2)
                    {

                    }
                }
            }
        }
    }
}
