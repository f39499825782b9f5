using System;
using System.Data;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Threading;
using System.Windows.Forms;
using CrystalDecisions.CrystalReports.Engine;
using DbSetup;
using GlobalVariables;
using NbsEventLogger;
using Xunit;

namespace BioCommandReports.Tests
{
    /// <summary>
    /// The report window as BioCommand opens it, against the SQL Server stand-in (stubs/SqlServer): a recipe and a batch
    /// row in RecipeDatabase, and a batch database with two loops, two readings each, an alarm and the event logs.
    /// </summary>
    public class FrmReportTests : IDisposable
    {
        readonly DatabaseSetup db = new DatabaseSetup(new NBSEventLogger(Path.Combine(Path.GetTempPath(), Path.GetRandomFileName()), "Error", false));
        readonly string batch = "Report " + Guid.NewGuid().ToString("N").Substring(0, 8);
        static readonly DateTime T0 = new DateTime(2026, 4, 7, 10, 0, 0);

        public FrmReportTests()
        {
            Thread.CurrentThread.CurrentCulture = new CultureInfo("en-US");
            db.TroubleshootDb("RecipeDatabase", "Recipe");
            db.CreateDb(batch, "Batch");
            db.AddDb(new Loops { LoopName = "Temperature", AliasName = "Temp" }, batch, "Loops");
            db.AddDb(new Loops { LoopName = "Acidity", AliasName = "pH" }, batch, "Loops");
            for (int minute = 10; minute <= 20; minute += 10)
            {
                db.AddDb(new DbSetup.DataLog { LoopID = 1, Datetime = T0.AddMinutes(minute), SP = 37, PV = 30 + minute / 10, Mode = "Auto", Units = "C" }, batch, "DataLog");
                db.AddDb(new DbSetup.DataLog { LoopID = 2, Datetime = T0.AddMinutes(minute), SP = 7, PV = 6 + minute / 100f, Mode = "Auto", Units = "pH" }, batch, "DataLog");
            }
            db.AddDb(new AlarmLog { AlarmID = 1, LoopID = 1, Type = "Hi", Activity = "Active", Datetime = T0.AddMinutes(15), Value = 39 }, batch, "AlarmLog");
            db.AddDb(new EventLog { TimeStamp = T0, Description = "Batch started", UserName = "operator" }, batch, "EventLog");
            db.AddDb(new UserDefinedEventLog { TimeStamp = T0.AddMinutes(12), UserName = "operator", Comments = "Antifoam added" }, batch, "UserDefinedEventLog");
        }

        public void Dispose()
        {
            DataTable rows = new DataTable();
            db.GetDb("SELECT BatchID FROM Batch WHERE BatchName = '" + batch + "'", rows, "RecipeDatabase");
            foreach (DataRow row in rows.Rows)
                db.DeleteDb(new Batch { BatchID = (decimal)row[0] }, "RecipeDatabase", "Batch");
            db.DatabaseBatchDelete(batch);
        }

        /// <summary>Adds the recipe and the batch row, then builds the report for the batch, accepting the time-range dialog.</summary>
        FrmReport Build(string recipeDescription, DateTime end)
        {
            string recipe = "Recipe " + batch;
            db.AddDb(new Recipe { RecipeName = recipe, Description = recipeDescription, Owner = "operator", DateTime = T0 }, "RecipeDatabase", "Recipe");
            var recipes = new DataTable();
            db.GetDb(recipes, "RecipeDatabase", "Recipe");
            decimal recipeId = (decimal)recipes.Select("RecipeName = '" + recipe + "'")[0]["RecipeID"];
            db.AddDb(new Batch { BatchName = batch, Description = "Yeast run", RecipeID = recipeId, Owner = "operator", DateTime = T0 }, "RecipeDatabase", "Batch");
            db.AddDb(new EFT { StartTime = T0, EndTime = end }, batch, "EFT");

            var form = new FrmReport(new CultureInfo("en-US"), new GlobalVar { BioCommandType = GlobalVar.Type.EFT });
            form.Show();
            var batches = (ComboBox)form.Controls.Find("ComboBoxBatchName", true)[0];
            Assert.Contains(batch, batches.Items.Cast<DataRowView>().Select(row => row["BatchName"]));
            batches.SelectedValue = batch;

            var accept = new System.Windows.Forms.Timer { Interval = 200 };
            accept.Tick += (s, e) =>
            {
                var settings = Application.OpenForms.OfType<DataLog.SettingsFrm>().FirstOrDefault();
                if (settings == null) return;
                accept.Stop();
                settings.AcceptButton.PerformClick();
            };
            accept.Start();
            ((Button)form.Controls.Find("ButtonDisplayReport", true)[0]).PerformClick();
            accept.Dispose();
            return form;
        }

        static string Text(ReportDocument report, string name) => ((TextObject)report.ReportDefinition.ReportObjects[name]).Text;

        [Fact]
        public void TheReportIsFilledFromTheBatchRows()
        {
            using (FrmReport form = Build("fed-batch", new DateTime(1753, 1, 1)))
            {
                CrystalReportMain report = form.MainReport;
                Assert.Equal(batch, Text(report, "BatchName"));
                Assert.Equal("Yeast run", Text(report, "Description"));
                Assert.Equal("Recipe " + batch, Text(report, "RecipeName"));
                Assert.Equal(T0.ToString(), Text(report, "StartTime"));
                Assert.Equal("Batch Running", Text(report, "EndTime"));

                ReportDocument all = report.OpenSubreport("DataLog SP, PV, Output, Mode and Units");
                Assert.Equal(batch + ": DataLog SP, PV, Output, Mode and Units", Text(all, "Text1"));
                ReportDocument pv = report.OpenSubreport("DataLog Process Values( Loops 1 to 8)");
                Assert.Equal("{DataLogPV.Temp}", pv.DataDefinition.FormulaFields["Loop1"].Text);
                Assert.Equal("pH", Text(pv, "col2"));
                Assert.Equal("3", report.DataDefinition.FormulaFields["CountOfLoops"].Text);

                var viewer = (CrystalDecisions.Windows.Forms.CrystalReportViewer)form.Controls.Find("CrystalReportViewer1", true)[0];
                Assert.Same(report, viewer.ReportSource);
                string page = viewer.Controls.OfType<TextBox>().Single().Text;
                Assert.Contains("Antifoam added", page);
                Assert.Contains("Temp  pH", page);
            }
        }

        [Fact]
        public void AnEndedBatchShowsItsEndAndADeletedRecipeIsNamedSo()
        {
            using (FrmReport form = Build("Recipe Deleted", T0.AddHours(2)))
            {
                Assert.Equal(T0.AddHours(2).ToString(), Text(form.MainReport, "EndTime"));
                Assert.Equal("Recipe Deleted", Text(form.MainReport, "RecipeName"));
            }
        }
    }
}
