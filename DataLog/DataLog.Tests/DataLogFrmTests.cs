using System;
using System.Data;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Threading;
using System.Windows.Forms;
using DbSetup;
using QuavovexEventLogger;
using Xunit;

namespace DataLog.Tests
{
    /// <summary>
    /// The data-log window as BioCommand opens it for a batch, against the SQL Server stand-in (stubs/SqlServer).
    /// Each test makes its own batch database (two loops, three readings each) and drops it afterwards.
    /// </summary>
    public class DataLogFrmTests : IDisposable
    {
        readonly QUAVOVEXEventLogger logger = new QUAVOVEXEventLogger(Path.Combine(Path.GetTempPath(), Path.GetRandomFileName()), "Error", false);
        readonly DatabaseSetup db;
        readonly string batch = "DataLog " + Guid.NewGuid().ToString("N").Substring(0, 8);
        static readonly DateTime T0 = new DateTime(2026, 3, 2, 9, 0, 0);

        public DataLogFrmTests()
        {
            Thread.CurrentThread.CurrentCulture = new CultureInfo("en-US");
            db = new DatabaseSetup(logger);
            db.CreateDb(batch, "Batch");
            db.AddDb(new Loops { LoopName = "Temperature", AliasName = "Temp" }, batch, "Loops");
            db.AddDb(new Loops { LoopName = "Acidity", AliasName = "pH" }, batch, "Loops");
            db.AddDb(new EFT { StartTime = T0, EndTime = new DateTime(1753, 1, 1) }, batch, "EFT");
            for (int minute = 10; minute <= 30; minute += 10)
            {
                db.AddDb(new DbSetup.DataLog { LoopID = 1, Datetime = T0.AddMinutes(minute), SP = 37, PV = 30 + minute / 10, Mode = "Auto", Units = "C" }, batch, "DataLog");
                db.AddDb(new DbSetup.DataLog { LoopID = 2, Datetime = T0.AddMinutes(minute), SP = 7, PV = 6 + minute / 100f, Mode = "Auto", Units = "pH" }, batch, "DataLog");
            }
        }

        public void Dispose()
        {
            db.DatabaseBatchDelete(batch);
        }

        DataLogFrm Open()
        {
            var form = new DataLogFrm(batch, true, false, "Batch", logger, new CultureInfo("en-US"));
            form.Show();
            Application.DoEvents();
            return form;
        }

        static DataGridView Grid(Form form, string name) => (DataGridView)form.Controls.Find(name, true)[0];

        static void DisplayPV(DataLogFrm form)
        {
            var format = (ToolStripDropDownButton)((BindingNavigator)form.Controls.Find("BindingNavigator1", true)[0]).Items["ToolStripDropDownButton1"];
            format.DropDownItems["DisplayPVToolStripMenuItem"].PerformClick();
        }

        [Fact]
        public void TheWindowListsTheBatchRowsNewestFirstAndPivotsThePVPerLoop()
        {
            using (DataLogFrm form = Open())
            {
                DataGridView all = Grid(form, "dgvDataLog");
                Assert.Equal(6, all.Rows.Count);
                Assert.Equal(T0.AddMinutes(30), all.Rows[0].Cells["DateTime"].Value);
                Assert.Equal("TimeStamp", all.Columns["DateTime"].HeaderText);

                DisplayPV(form);
                DataGridView pv = Grid(form, "dgvDisplayPV");
                Assert.True(pv.Visible);
                Assert.Equal(new[] { "DateTime", "Temp", "pH" }, pv.Columns.Cast<DataGridViewColumn>().Select(c => c.Name));
                Assert.Equal(3, pv.Rows.Count);
                Assert.Equal(T0.AddMinutes(30), pv.Rows[0].Cells[0].Value);
                Assert.Equal(33.0, (double)pv.Rows[0].Cells["Temp"].Value, 3);
                Assert.Equal(6.3, (double)pv.Rows[0].Cells["pH"].Value, 3);
                Assert.Equal(31.0, (double)pv.Rows[2].Cells["Temp"].Value, 3);
            }
        }

        [Fact]
        public void SettingsNarrowThePivotToTheChosenLoopsAndTimeRange()
        {
            using (DataLogFrm form = Open())
            {
                DisplayPV(form);
                using (var settings = new SettingsFrm(batch, form, logger))
                {
                    settings.Show();
                    DateTimePicker[] pickers = settings.Controls.OfType<DateTimePicker>().ToArray();
                    pickers[0].Value = T0.AddMinutes(15);
                    pickers[1].Checked = true;
                    pickers[1].Value = T0.AddMinutes(25);
                    settings.Controls.OfType<CheckedListBox>().Single().SetItemChecked(0, false);
                    settings.AcceptButton.PerformClick();
                    Assert.Equal(DialogResult.OK, settings.DialogResult);
                }
                ((BindingNavigator)form.Controls.Find("BindingNavigator1", true)[0]).Items["toolStripButtonRefresh"].PerformClick();

                DataGridView pv = Grid(form, "dgvDisplayPV");
                Assert.Equal(new[] { "DateTime", "pH" }, pv.Columns.Cast<DataGridViewColumn>().Select(c => c.Name));
                Assert.Equal(T0.AddMinutes(20), pv.Rows.Cast<DataGridViewRow>().Single().Cells[0].Value);
            }
        }

        [Fact]
        public void TheWindowOfARunningBatchShowsRowsAsTheyAreWritten()
        {
            using (DataLogFrm form = Open())
            {
                // The window's own timer, its minute shortened.
                ((System.Windows.Forms.Timer)typeof(DataLogFrm).GetField("Timer1", BindingFlags.NonPublic | BindingFlags.Instance).GetValue(form)).Interval = 100;
                db.AddDb(new DbSetup.DataLog { LoopID = 1, Datetime = T0.AddMinutes(40), SP = 37, PV = 34, Mode = "Auto", Units = "C" }, batch, "DataLog");
                for (DateTime end = DateTime.Now.AddSeconds(10); Grid(form, "dgvDataLog").Rows.Count < 7 && DateTime.Now < end; Thread.Sleep(20))
                    Application.DoEvents();
                Assert.Equal(T0.AddMinutes(40), Grid(form, "dgvDataLog").Rows[0].Cells["DateTime"].Value);
            }
        }

        [Fact]
        public void ElapsedTimesCountFromTheBatchStart()
        {
            using (DataLogFrm form = Open())
            {
                Assert.Equal(T0, form.startTimeEFT);
                form.timeFrmt = DataLogFrm.TimeFormat.DecimalHRS;
                Assert.Equal("1.500", form.DatalogDisplayEFT(T0.AddSeconds(5400)));
                form.timeFrmt = DataLogFrm.TimeFormat.HHMMSS;
                Assert.Equal("25:01:05", form.DatalogDisplayEFT(T0.AddHours(25).AddSeconds(65)));
                bool parsed = true;
                Assert.Equal(T0, form.DatalogDisplayCalendar("1:30", DataLogFrm.TimeFormat.HHMMSS, ref parsed));
                Assert.False(parsed);
            }
        }
    }
}
