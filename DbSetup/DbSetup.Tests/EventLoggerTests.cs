using System.IO;
using NbsEventLogger;
using QuavovexEventLogger;
using Xunit;

namespace DbSetup.Tests
{
    public class EventLoggerTests
    {
        [Fact]
        public void LinesWrittenThroughBothNamesReachTheFile()
        {
            string path = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName(), "errorLog.txt");
            QUAVOVEXEventLogger logger = new QUAVOVEXEventLogger(path, "Error", true);
            NBSEventLogger asNbs = logger;
            asNbs.FilterLevel = NBSEventLogger.LogType.All;
            logger.LogEvent(QUAVOVEXEventLogger.LogType.ErrorMsg, QUAVOVEXEventLogger.LogTargets.FileOnly, "written as QUAVOVEX");
            asNbs.LogEvent(NBSEventLogger.LogType.Startup, NBSEventLogger.LogTargets.EventLog, "written as NBS");
            string text = File.ReadAllText(path);
            Assert.Contains("ERROR: written as QUAVOVEX", text);
            Assert.Contains("INFO: written as NBS", text);
        }

        [Fact]
        public void FilterLevelHoldsBackLessSevereEvents()
        {
            string path = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName());
            NBSEventLogger logger = new NBSEventLogger(path, "Error", false);
            logger.FilterLevel = NBSEventLogger.LogType.Warning;
            logger.LogEvent(NBSEventLogger.LogType.Information, NBSEventLogger.LogTargets.File, "held back");
            logger.LogEvent(NBSEventLogger.LogType.Warning, NBSEventLogger.LogTargets.File, "let through");
            string text = File.ReadAllText(path);
            Assert.DoesNotContain("held back", text);
            Assert.Contains("let through", text);
        }
    }
}
