using CrystalDecisions.CrystalReports.Engine;

namespace BioCommandReports
{
    /// <summary>
    /// The batch report (its .rpt is absent, so it is laid out here): the batch's header fields,
    /// the data-log, alarm and event-log subreports, and thirteen PV subreports of eight loops each
    /// that read the main table "DataLogPV" through their formulas.
    /// </summary>
    public class CrystalReportMain : ReportDocument
    {
        public CrystalReportMain()
        {
            AddTable("DataLogPV");
            AddText("Text1", "", 0, 0);
            AddText("LabelBatchName", "Batch Name:", 1, 0);
            AddText("BatchName", "", 1, 1);
            AddText("LabelDescription", "Description:", 2, 0);
            AddText("Description", "", 2, 1);
            AddText("LabelRecipeName", "Recipe:", 3, 0);
            AddText("RecipeName", "", 3, 1);
            AddText("LabelStartTime", "Start Time:", 4, 0);
            AddText("StartTime", "", 4, 1);
            AddText("LabelEndTime", "End Time:", 5, 0);
            AddText("EndTime", "", 5, 1);
            AddFormula("CountOfLoops", null);
            foreach (string log in new[] { "DataLog SP, PV, Output, Mode and Units", "DataLog PI, DeadBand and Totalizer", "Batch Alarm Log", "Batch Event Log", "User Defined Event Log" })
                AddSubreport(log, new LogReport());
            for (int first = 1; first <= 97; first += 8)
                AddSubreport("DataLog Process Values( Loops " + first + " to " + (first + 7) + ")", new CrystalReportDisplayPV());
        }

        /// <summary>A log subreport: a title and every column of its table.</summary>
        class LogReport : ReportDocument
        {
            public LogReport()
            {
                AddTable("Log");
                AddText("Text1", "", 0, 0);
            }
        }
    }

    /// <summary>
    /// The PV report of eight loops: formula Loop0 is the time and Loop1..Loop8 a loop's PV each,
    /// headed by the text objects col0..col8.
    /// </summary>
    public class CrystalReportDisplayPV : ReportDocument
    {
        public CrystalReportDisplayPV()
        {
            AddTable("DataLogPV");
            AddText("Text1", "", 0, 0);
            AddText("col0", "Time", 1, 0);
            AddFormula("Loop0", "col0");
            for (int loop = 1; loop <= 8; loop++)
            {
                AddText("col" + loop, "", 1, loop);
                AddFormula("Loop" + loop, "col" + loop);
            }
        }
    }
}
