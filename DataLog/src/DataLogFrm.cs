#pragma warning disable 108

using System;
using System.ComponentModel;
using System.Data;
using System.Linq;

using System.Windows.Forms;
using Microsoft.VisualBasic;
using System.Threading;
using System.Globalization;

#pragma warning disable IDE1006
namespace DataLog;

public partial class DataLogFrm : System.Windows.Forms.Form
{
    /// <summary>
    /// Raised once from FormClosing with the message "DataLogFrm Closing" and the batch name, so
    /// the parent can drop its reference to this form.
    /// </summary>
    public event ParentNotifyEventHandler ParentNotify;
    public delegate void ParentNotifyEventHandler(object Sender, ChildFormEventArgs e);
    readonly string databaseName;
    readonly string databaseType;
    readonly NbsEventLogger.NBSEventLogger errorLogger;
    readonly DbSetup.DatabaseSetup db;
    /// <summary>
    /// True while the per-loop PV grid is shown; refresh and the settings dialog use it to rebuild
    /// the same view.
    /// </summary>
    bool displayModePV=false;

    protected override CreateParams CreateParams
    {
        get
        {
            CreateParams cp = base.CreateParams;
            // Assigning rather than OR-ing replaces every class style bit the base form set, not
            // just adds to them.
            cp.ClassStyle = 0x208;
            return cp;
        }
    }

    public bool DisplayDecimalHours { get; set; }


    DataTable dataLogDT = new DataTable();
    public bool BatchRunning { get; set; }

    public DateTime UserStartTime;
    public DateTime UserEndTime;
    public DataTable SelectedLoopsDatatable;
    public DataTable OriginalLoopsDatatable;
    public DateTime startTimeDatalog;
    public DateTime startTimeEFT;
    DataTable dtPV = new DataTable();

    /// <summary>
    /// Read by both CellFormatting handlers, so it decides how every timestamp cell is drawn.
    /// </summary>
    public TimeFormat timeFrmt = TimeFormat.CalendarTime;
    CultureInfo cultur;
    public enum TimeFormat
    {
        DecimalHRS,
        HHMMSS,
        CalendarTime
    };
    public DataLogFrm(string database, bool batchRunning, bool displayDecimalHours, string type, NbsEventLogger.NBSEventLogger errorLog, CultureInfo culture)
    {
        try
        {
            Thread.CurrentThread.CurrentUICulture = culture;
            InitializeComponent();
            databaseName = database;
            databaseType = type;
            errorLogger = errorLog;
            db = new DbSetup.DatabaseSetup(errorLogger);
            BatchRunning = batchRunning;
            DisplayDecimalHours = displayDecimalHours;
            cultur = culture;

            // check for user columns

            DataTable dtSample = new DataTable();

            // Only the column count matters here; the sampled rows are thrown away.
            string strSql = "Select * from DataLog where DataLogID < 5";

            db.GetDb(strSql, dtSample, databaseName);
            // More than 9 columns switches every later query and format to the set that includes
            // Proportional, Integral, Derivative, Deadband and Totalizer.
            if (dtSample.Columns.Count > 9)
            {
                extraColumnsPresent = true;

            }

        }
        catch (Exception ex)
        {
            errorLogger.LogEvent(NbsEventLogger.NBSEventLogger.LogType.Error, NbsEventLogger.NBSEventLogger.LogTargets.Database, "DataLog.new - " + ex.ToString());

        }
    }
    private void DataLogFrm_FormClosing(object sender, FormClosingEventArgs e)
    {
        try
        {
            var args = new ChildFormEventArgs("DataLogFrm Closing", databaseName, 0);
            if (ParentNotify != null)
            {
                ParentNotify(this, args);
            }
        }
        catch (Exception ex)
        {
            errorLogger.LogEvent(NbsEventLogger.NBSEventLogger.LogType.Error, NbsEventLogger.NBSEventLogger.LogTargets.Database, "DataLog.DataLog_FormClosing - " + ex.ToString());
        }
    }

    private void DisplayAll()
    {
        try
        {
            dataLogDT.Clear();


            string strSql;

            if (!extraColumnsPresent)
            {
                if (UserEndTime == SettingsFrm.NullDate)  //if UserEndtime has not been chnaged and is still set to nulldate, don't use time filter
                {
                    strSql = " Select Loops.AliasName,DataLog.Setpoint,DataLog.PV,DataLog.Output,DataLog.Mode,DataLog.Units,DataLog.DateTime from DataLog,Loops where Loops.LoopID = DataLog.LoopID and DataLog.Datetime > '" + UserStartTime.ToString() + "'";
                }
                else
                {
                    strSql = " Select Loops.AliasName,DataLog.Setpoint,DataLog.PV,DataLog.Output,DataLog.Mode,DataLog.Units,DataLog.DateTime from DataLog,Loops where Loops.LoopID = DataLog.LoopID and DataLog.Datetime < '" + UserEndTime.ToString() + "' and DataLog.Datetime > '" + UserStartTime.ToString() + "'";
                }
            }
            else
            {
                if (UserEndTime == SettingsFrm.NullDate)  //if UserEndtime has not been chnaged and is still set to nulldate, don't use time filter
                {
                    strSql = " Select Loops.AliasName,DataLog.Setpoint,DataLog.PV,DataLog.Output,DataLog.Mode,DataLog.Units,DataLog.Proportional,DataLog.Integral,DataLog.Derivative,DataLog.Deadband,DataLog.Totalizer,DataLog.DateTime from DataLog,Loops where Loops.LoopID = DataLog.LoopID and DataLog.Datetime > '" + UserStartTime.ToString() + "'";
                }
                else
                {
                    strSql = " Select Loops.AliasName,DataLog.Setpoint,DataLog.PV,DataLog.Output,DataLog.Mode,DataLog.Units,DataLog.Proportional,DataLog.Integral,DataLog.Derivative,DataLog.Deadband,DataLog.Totalizer,DataLog.DateTime from DataLog,Loops where Loops.LoopID = DataLog.LoopID and DataLog.Datetime < '" + UserEndTime.ToString() + "' and DataLog.Datetime > '" + UserStartTime.ToString() + "'";
                }
            }
            db.GetDb(strSql, dataLogDT, databaseName);

            BindingSource1.DataSource = dataLogDT;
            dgvDataLog.DataSource = BindingSource1;
            BindingNavigator1.BindingSource = BindingSource1;

            dgvDataLog.RowHeadersWidth = 20; // changes the column width of the row headers.

            // Width and auto-size are set for every column first, so the per-column settings below
            // override them.
            for (int i = 0; i <= dgvDataLog.Columns.Count - 1; i++)
            {
                dgvDataLog.Columns[i].Width = 80;
                dgvDataLog.Columns[i].ReadOnly = true;

                dgvDataLog.Columns[i].AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCells; ;
            }

            dgvDataLog.Columns["AliasName"].HeaderText = "LoopName";
            dgvDataLog.Columns["DateTime"].HeaderText = "TimeStamp";
            dgvDataLog.Columns["DateTime"].DefaultCellStyle.Format = "G";
            // The short query returns 7 columns, so index 6 is last; the long query returns 12, so
            // index 11 is last.
            if (!extraColumnsPresent)
            {
                dgvDataLog.Columns["DateTime"].DisplayIndex = 6; // moved over to the last column of the data log.
            }
            else
            {
                dgvDataLog.Columns["DateTime"].DisplayIndex = 11; // moved over to the last column of the data log.
            }
            dgvDataLog.Columns["DateTime"].AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCells;
            dgvDataLog.Columns["PV"].AutoSizeMode = DataGridViewAutoSizeColumnMode.None;
            dgvDataLog.Columns["PV"].DefaultCellStyle.Format = "#####0.0###";
            dgvDataLog.Columns["Output"].AutoSizeMode = DataGridViewAutoSizeColumnMode.None;
            dgvDataLog.Columns["Output"].DefaultCellStyle.Format = "#####0.0###";


            dgvDataLog.Columns["Setpoint"].DefaultCellStyle.Format = "#####0.0###";
            if (extraColumnsPresent)
            {
                dgvDataLog.Columns["Proportional"].DefaultCellStyle.Format = "#####0.0###";
                dgvDataLog.Columns["Integral"].DefaultCellStyle.Format = "#####0.0###";
                dgvDataLog.Columns["Derivative"].DefaultCellStyle.Format = "#####0.0###";
                // Derivative is still queried and formatted but kept out of view.
                dgvDataLog.Columns["Derivative"].Visible = false;
                dgvDataLog.Columns["Deadband"].DefaultCellStyle.Format = "#####0.0###";
                dgvDataLog.Columns["Totalizer"].DefaultCellStyle.Format = "#####0.0###";
                // Places Units just ahead of the timestamp at index 11.
                dgvDataLog.Columns["Units"].DisplayIndex = 10;

            }
            dgvDataLog.Visible = true;
            dgvDataLog.Dock = DockStyle.Fill;
            dgvDisplayPV.Visible = false;
            // Newest readings first.
            dgvDataLog.Sort(dgvDataLog.Columns["DateTime"], ListSortDirection.Descending);
            // Showing the full log leaves PV mode, so a later refresh reloads this view.
            if (displayModePV)
            {
                displayModePV = false;
            }

        }
        catch (Exception ex)
        {
            errorLogger.LogEvent(NbsEventLogger.NBSEventLogger.LogType.Error, NbsEventLogger.NBSEventLogger.LogTargets.Database, "DataLog.DisplayAll - " + ex.ToString());
        }
    }

    private void DataLogFrm_Load(object sender, EventArgs e)
    {
        try
        {
            Text = "Batch: " + databaseName + " - DataLog";
            // Must run before DisplayAll, because the query filters on UserStartTime and
            // UserEndTime set here.
            DataLogInitialize();
            DisplayAll();

            if (BatchRunning)
            {
                Timer1.Enabled = true;
            }
            else
            {
                Timer1.Enabled = false;
            }
            if (displayModePV)
            {
                DataLogDiplayPV();
            }
        }
        catch (Exception ex)
        {
            errorLogger.LogEvent(NbsEventLogger.NBSEventLogger.LogType.Error, NbsEventLogger.NBSEventLogger.LogTargets.Database, "DataLog.DataLog_Load - " + ex.ToString());
        }
    }
    public void DataLogInitialize()
    {
        try
        {
            DataTable dataTable = new DataTable();
            // Rows are read by position: column 1 of the first row starts the log, and columns 1
            // and 2 of the last row give the elapsed-time origin and the end time. An empty table
            // throws here, which is logged, and every time keeps its default.
            db.GetDb(dataTable, databaseName, "EFT");
            startTimeDatalog = (DateTime)dataTable.Rows[0][1];
            startTimeEFT = (DateTime)dataTable.Rows[dataTable.Rows.Count - 1][1];
            UserStartTime = startTimeDatalog;
            UserEndTime = (DateTime)dataTable.Rows[dataTable.Rows.Count - 1][2];
        }
        catch (Exception ex)
        {
            errorLogger.LogEvent(NbsEventLogger.NBSEventLogger.LogType.Error, NbsEventLogger.NBSEventLogger.LogTargets.Database, "DataLog.DataLogInitialize - " + ex.ToString());
        }
    }

    private void dgvDataLog_DataBindingComplete(object sender, DataGridViewBindingCompleteEventArgs e)
    {
        try
        {
            // Runs after every rebind so no row shows as selected.
            dgvDataLog.ClearSelection();
        }
        catch (Exception ex)
        {
            errorLogger.LogEvent(NbsEventLogger.NBSEventLogger.LogType.Error, NbsEventLogger.NBSEventLogger.LogTargets.Database, "DataLog.dgvDataLog_DataBindingComplete -  " + ex.ToString());

        }
    }

    private void Timer1_Tick(object sender, EventArgs e)
    {
        toolStripButtonRefresh_Click(sender, e);
    }

    private void dgvDataLog_DataError(object sender, DataGridViewDataErrorEventArgs e)
    {
    }

    private void ButtonClose_Click(object sender, EventArgs e)
    {
        try
        {
            Close();
        }
        catch (Exception ex)
        {
            errorLogger.LogEvent(NbsEventLogger.NBSEventLogger.LogType.Error, NbsEventLogger.NBSEventLogger.LogTargets.Database, "DataLog.Timer1_Tick - " + ex.ToString());
        }
    }

    bool extraColumnsPresent=false;


    private void Timer2_Tick(object sender, EventArgs e)
    {
        try
        {
            string eftString = null;
            // Until a start time is loaded, a tick fetches it instead of showing a time, and the
            // label stays hidden for that tick.
            if (startTimeDatalog.Date != DateTime.MinValue & startTimeDatalog.Date.ToString() != null)
            {
                if (BatchRunning == false)
                {
                    eftString = "EFT: Batch Ended";
                }
                else if (!DisplayDecimalHours)
                {
                    long totalSeconds = 0L;
                    long totalMinutes = 0L;
                    long totalHours = 0L;
                    // Worked example: 5025 s gives 83 min 45 s, then 1 h 23 min, so "EFT:
                    // 1:23:45".
                    totalSeconds = DateAndTime.DateDiff(DateInterval.Second, startTimeEFT, DateTime.Now, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1);
                    totalMinutes = (long)(totalSeconds / 60L);
                    totalSeconds = (long)(totalSeconds % 60L);
                    totalHours = (long)(totalMinutes / 60L);
                    totalMinutes = (long)(totalMinutes % 60L);
                    eftString = "EFT: " + Strings.Format(totalHours, "###0") + ":" + Strings.Format(totalMinutes, "00") + ":" + Strings.Format(totalSeconds, "00");
                }
                else
                {

                    // Seconds over 3600 in float, so 5400 s shows as "EFT: 1.500 Hrs".
                    float diffSeconds = DateAndTime.DateDiff(DateInterval.Second, startTimeEFT, DateTime.Now, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) / 3600f;
                    eftString = "EFT: " + Strings.Format(diffSeconds, "###0.000") + " Hrs";
                }
            }
            else
            {
                DataTable clctrDataLog = new DataTable();

                db.GetDb(clctrDataLog, databaseName, "EFT");
                startTimeDatalog = (DateTime)clctrDataLog.Rows[clctrDataLog.Rows.Count - 1][1];
            }
            if (!string.ReferenceEquals(eftString, null))
            {
                ToolStripStatusLabelEFT.Text = eftString;
                ToolStripStatusLabelEFT.Visible = true;
            }
            else
            {
                ToolStripStatusLabelEFT.Visible = false;
            }

        }
        catch (Exception ex)
        {
            errorLogger.LogEvent(NbsEventLogger.NBSEventLogger.LogType.Error, NbsEventLogger.NBSEventLogger.LogTargets.Database, "DataLog.Timer2_tick - " + ex.ToString());
        }
    }

    /// <summary>
    /// Builds one row per distinct timestamp and one PV column per loop, named after the loop's
    /// alias.
    /// </summary>
    public void DisplayPV(string batchName, ref DataTable dtPV)
    {
        try
        {
            DataTable loopsDT = new DataTable();
            DataTable dataLogDTtemp = new DataTable();
            string strSql;
            if (UserEndTime == SettingsFrm.NullDate)  //if UserEndtime has not been chnaged and is still set to nulldate, don't use time filter
            {


                strSql = " Select * from DataLog where DataLog.Datetime > '" + UserStartTime.ToString() + "'";
            }
            else
            {
                strSql = " Select * from DataLog where DataLog.Datetime < '" + UserEndTime.ToString() + "' and DataLog.Datetime > '" + UserStartTime.ToString() + "'";
            }

            db.GetDb(strSql, dataLogDTtemp, batchName);
            // Distinct timestamps, sorted ascending, form the key column every loop's PV is lined
            // up against.
            var dsdistinct = (DataTable)SelectDistinct("TimeStamp", dataLogDTtemp, "DateTime");
            dtPV = dsdistinct.Copy();
            // Keyed on DateTime, so each timestamp can appear only once.
            dtPV.PrimaryKey = new DataColumn[] { dtPV.Columns["DateTime"] };
            if (SelectedLoopsDatatable == null)
            {
                db.GetDb(loopsDT, batchName, "Loops");
            }
            else
            {
                // When a loop selection is set, only those loops get columns.
                loopsDT = SelectedLoopsDatatable;
            }
            int i = 0;

            dgvDisplayPV.RowHeadersWidth = 20; // changes the column width of the row headers.

            i = 0;
            var dt4 = dsdistinct;
            foreach (var drLoops in loopsDT.Rows)
            {
                // Column 0 holds DateTime, so loop n's column is expected at index n; this relies
                // on each copy adding exactly one column after those already present.
                i += 1;

                string aliasName = ((DataRow)drLoops)[3].ToString();//columnName is alias, tag or description

                var loopPV = from dataLogRows in dataLogDTtemp.AsEnumerable()
                             join dt4new in dt4.AsEnumerable()
                             on dataLogRows.Field<DateTime>("DateTime") equals dt4new.Field<DateTime>("DateTime")
                             where dataLogRows.Field<decimal>("LoopID") == (decimal)(((DataRow)drLoops)[0])//loopid
                             select new
                             {
                                 TimeStamp = dt4new.Field<DateTime>("DateTime"),
                                 PV = dataLogRows.Field<double>("PV")
                             };
                //create anonymous property respectively

                CustomLINQtoDataSetMethods.CopyToDataTable(loopPV, dtPV, LoadOption.OverwriteChanges);
                // The column just filled is renamed to the loop's alias, so the grid headers show
                // loop names.
                dtPV.Columns[i].ColumnName = aliasName;
            }

            i = 0;
            for (; i <= dgvDisplayPV.Columns.Count - 1; i++)
            {
                dgvDisplayPV.Columns[i].Width = 80;
                dgvDisplayPV.Columns[i].ReadOnly = true;
                dgvDisplayPV.Columns[i].AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCells;
            }
        }
        catch (Exception ex)
        {
            errorLogger.LogEvent(NbsEventLogger.NBSEventLogger.LogType.Error, NbsEventLogger.NBSEventLogger.LogTargets.Database, "DataLog.DisplayPV - " + ex.ToString());
        }
    }

    /// <summary>
    /// Two nulls count as equal and one null as unequal. DBNull is not null here, so DBNull cells
    /// go through Equals, where DBNull equals itself. On an exception the result is null, not a
    /// bool.
    /// </summary>
    private object ColumnEqual(object A, object B)
    {
        try
        {
            if (A == null & B == null)
            {
                return true; // Both are null
            }

            if (A == null | B == null)
            {
                return false; // Only one is null
            }

            return A.Equals(B); // Value type standard comparison
        }
        catch (Exception ex)
        {
            errorLogger.LogEvent(NbsEventLogger.NBSEventLogger.LogType.Error, NbsEventLogger.NBSEventLogger.LogTargets.Database, "DataLog.ColumnEqual - " + ex.ToString());
            return null;
        }
    }

    /// <summary>
    /// Sorting first puts equal values next to each other, so comparing each row only with the
    /// previous one removes all duplicates. Example: 3, 1, 3, 2 gives 1, 2, 3. An empty source
    /// gives an empty one-column table; an error gives null.
    /// </summary>
    public object SelectDistinct(string TableName, DataTable SourceTable, string FieldName)
    {
        try
        {
            DataTable dt = new DataTable(TableName);
            dt.Columns.Add(FieldName, SourceTable.Columns[FieldName].DataType);

            object LastValue = null;
            foreach (DataRow dr in SourceTable.Select("", FieldName))
            {
                // LastValue is null only before the first row is added.
                if (LastValue == null | !(bool)ColumnEqual(LastValue, dr[FieldName]))
                {
                    LastValue = dr[FieldName];
                    dt.Rows.Add(new object[] { LastValue });
                }
            }

            return dt;
        }
        catch (Exception ex)
        {
            errorLogger.LogEvent(NbsEventLogger.NBSEventLogger.LogType.Error, NbsEventLogger.NBSEventLogger.LogTargets.Database, "DataLog.SelectDistinct - " + ex.ToString());
            return null;
        }
    }
    private void DataLogDiplayPV()
    {
        try
        {
            // Cleared first because DisplayPV replaces dtPV through ref, and the old rows must not
            // linger if it fails early.
            dtPV.Clear();
            DisplayPV(databaseName, ref dtPV);
            // Both grids share one BindingSource; rebinding it moves the navigator to whichever
            // grid is shown.
            BindingSource1.DataSource = dtPV;
            dgvDisplayPV.DataSource = null; // Mono's grid keeps its old columns when only the BindingSource gets a new table
            dgvDisplayPV.DataSource = BindingSource1;
            BindingNavigator1.BindingSource = BindingSource1;
            // Column 0 is the DateTime key, newest first.
            dgvDisplayPV.Sort(dgvDisplayPV.Columns[0], ListSortDirection.Descending);

            dgvDisplayPV.Columns[0].DefaultCellStyle.Format = "G";
            dgvDisplayPV.Columns[0].AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCells;
            for (int c = 1; c < dgvDisplayPV.Columns.Count; c++)
            {
                dgvDisplayPV.Columns[c].DefaultCellStyle.Format = "#####0.0###";
            }
            dgvDisplayPV.Visible = true;
            dgvDisplayPV.Dock = DockStyle.Fill;
            dgvDataLog.Visible = false;
            displayModePV = true;
        }
        catch (Exception ex)
        {
            errorLogger.LogEvent(NbsEventLogger.NBSEventLogger.LogType.Error, NbsEventLogger.NBSEventLogger.LogTargets.Database, "DataLog.DataLodDiplayPV - " + ex.ToString());
        }
    }

    private void DisplayPVToolStripMenuItem_Click(object sender, EventArgs e)
    {
        try
        {
            // Show and Update paint the wait message before the load blocks the UI thread; it
            // closes only if the load returns without throwing.
            messagefrm msgfrm = new messagefrm("Please wait while data log is being loaded...");
            msgfrm.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            msgfrm.Show();
            msgfrm.Update();
            DataLogDiplayPV();
            msgfrm.Close();
        }

        catch (Exception ex)
        {
            errorLogger.LogEvent(NbsEventLogger.NBSEventLogger.LogType.Error, NbsEventLogger.NBSEventLogger.LogTargets.Database, "DataLog.DisplayPVToolStripMenuItem_Click - " + ex.ToString());
        }
    }
    private void DisplToolStripMenuItem_Click(object sender, EventArgs e)
    {
        try
        {
            DisplayAll();

        }

        catch (Exception ex)
        {
            errorLogger.LogEvent(NbsEventLogger.NBSEventLogger.LogType.Error, NbsEventLogger.NBSEventLogger.LogTargets.Database, "DataLog.DisplToolStripMenuItem_Click - " + ex.ToString());
        }
    }

    private void dgvDisplayPV_DataError(object sender, DataGridViewDataErrorEventArgs e)
    {
    }
    private void DataLogFrm_Resize(object sender, EventArgs e)
    {
        try
        {
            // Keeps the Close button 140 px from the form's right edge on every resize.
            ButtonClose.Left = this.Width - 140;
        }

        catch (Exception ex)
        {
            errorLogger.LogEvent(NbsEventLogger.NBSEventLogger.LogType.Error, NbsEventLogger.NBSEventLogger.LogTargets.Database, "DataLog.DataLogFrm_Resize - " + ex.ToString());
        }
    }

    private void toolStripButtonRefresh_Click(object sender, EventArgs e)
    {
        try
        {
            if (displayModePV)
            {
                DataLogDiplayPV();
            }
            else
            {
                DisplayAll();
            }
        }

        catch (Exception ex)
        {
            errorLogger.LogEvent(NbsEventLogger.NBSEventLogger.LogType.Error, NbsEventLogger.NBSEventLogger.LogTargets.Database, "DataLog.toolStripButtonRefresh_Click - " + ex.ToString());
        }
    }


    private void dgvDisplayPV_CellFormatting(object sender, DataGridViewCellFormattingEventArgs e)
    {
        try
        {
            // The PV grid keeps the header "DateTime" while the full log renames it to
            // "TimeStamp", so each handler matches its own header; renaming either header stops
            // the time formatting for that grid.
            if (dgvDisplayPV.Columns[e.ColumnIndex].HeaderText == "DateTime")
            {
                e.Value = DatalogDisplayEFT((DateTime)e.Value);
            }
        }
        catch (Exception ex)
        {
            errorLogger.LogEvent(NbsEventLogger.NBSEventLogger.LogType.Error, NbsEventLogger.NBSEventLogger.LogTargets.Database, "DataLog.dgvDisplayPV_CellFormatting - " + ex.ToString());
        }
    }

    private void dgvDataLog_CellFormatting(object sender, DataGridViewCellFormattingEventArgs e)
    {
        try
        {
            if (dgvDataLog.Columns[e.ColumnIndex].HeaderText == "TimeStamp")
            {
                e.Value = DatalogDisplayEFT((DateTime)e.Value);
            }
        }
        catch (Exception ex)
        {
            errorLogger.LogEvent(NbsEventLogger.NBSEventLogger.LogType.Error, NbsEventLogger.NBSEventLogger.LogTargets.Database, "DataLog.dgvDataLog_CellFormatting - " + ex.ToString());
        }
    }
    private void toolStripButtonSettings_Click(object sender, EventArgs e)
    {
        try
        {
            var settingsfrom = new SettingsFrm(databaseName, this, errorLogger);
            settingsfrom.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            settingsfrom.ShowDialog();
            // The dialog is modal and receives this form, so the view is rebuilt in its current
            // mode only after it closes.
            if (displayModePV)
            {
                DataLogDiplayPV();
            }
            else
            {
                DisplayAll();
            }
        }

        catch (Exception ex)
        {
            errorLogger.LogEvent(NbsEventLogger.NBSEventLogger.LogType.Error, NbsEventLogger.NBSEventLogger.LogTargets.Database, "DataLog.toolStripButtonSettings_Click - " + ex.ToString());
        }
    }



    /// <summary>
    /// Converts a logged time to text in the current format, measured from startTimeEFT for the two
    /// elapsed formats. Example: 5400 s after the start gives "1.500" or "1:30:00". The empty
    /// string comes back for an unknown format or an error.
    /// </summary>
    public string DatalogDisplayEFT(DateTime Timevalue)
    {
        try
        {
            switch (timeFrmt)
            {
                case TimeFormat.DecimalHRS:
                    string datalogSecondsDecimalHRS = Strings.Format(DateAndTime.DateDiff(DateInterval.Second, startTimeEFT, Timevalue, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) / 3600d, "###0.000");
                    return datalogSecondsDecimalHRS;

                case TimeFormat.HHMMSS:

                    long totalSeconds = 0L;
                    long totalMinutes = 0L;
                    long totalHours = 0L;
                    totalSeconds = DateAndTime.DateDiff(DateInterval.Second, startTimeEFT, Timevalue, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1);
                    totalMinutes = (long)(totalSeconds / 60L);
                    totalSeconds = (long)(totalSeconds % 60L);
                    totalHours = (long)(totalMinutes / 60L);
                    totalMinutes = (long)(totalMinutes % 60L);
                    string datalogSecondsHHMMSS = Strings.Format(totalHours, "###0") + ":" + Strings.Format(totalMinutes, "00") + ":" + Strings.Format(totalSeconds, "00");

                    return datalogSecondsHHMMSS;

                case TimeFormat.CalendarTime:

                    return Timevalue.ToString();

                default:

                    return "";
            }
        }
        catch (Exception ex)
        {
            errorLogger.LogEvent(NbsEventLogger.NBSEventLogger.LogType.Error, NbsEventLogger.NBSEventLogger.LogTargets.Database, "DataLog.DatalogDisplayEFT - " + ex.ToString());
            return "";
        }
    }

    /// <summary>
    /// Turns text in the given format back into a calendar time. Elapsed formats count from
    /// startTimeEFT: "1.5" as DecimalHRS and "1:30:00" as HHMMSS both give startTimeEFT plus 1 h 30
    /// min.
    /// </summary>
    public DateTime DatalogDisplayCalendar(string Timevalue, TimeFormat timeFmt, ref bool success)
    {
        DateTime dt = startTimeEFT;
        try
        {
            switch (timeFmt)
            {
                case TimeFormat.DecimalHRS:
                    double decimalHour;
                    // A failed parse leaves decimalHour at 0, so startTimeEFT itself comes back.
                    success = double.TryParse(Timevalue, out decimalHour);
                    dt = startTimeEFT.AddHours(decimalHour);
                    return dt;

                case TimeFormat.HHMMSS:
                    double seconds = 0d;
                    double minutes = 0d;
                    double hours = 0d;
                    string[] splitArray;

                    // Needs three colon-separated parts; fewer throws inside the try, and
                    // startTimeEFT comes back.
                    splitArray = Timevalue.Split(':');
                    success = double.TryParse(splitArray[0], out hours);
                    if (success)
                    {
                        success = double.TryParse(splitArray[1], out minutes);
                        if (success)
                        {
                            success = double.TryParse(splitArray[2], out seconds);
                        }
                    }

                    dt = startTimeEFT.AddHours(hours);
                    dt = dt.AddMinutes(minutes);
                    dt = dt.AddSeconds(seconds);

                    return dt;
                case TimeFormat.CalendarTime:
                    // A failed parse sets dt to DateTime.MinValue, not startTimeEFT.
                    success = DateTime.TryParse(Timevalue, out dt);
                    return dt;

                default:

                    return dt;
            }
        }
        catch (Exception ex)
        {
            success = false;
            errorLogger.LogEvent(NbsEventLogger.NBSEventLogger.LogType.Error, NbsEventLogger.NBSEventLogger.LogTargets.Database, "DataLog.DatalogDisplayCalendar - " + ex.ToString());
        }

        return dt;

    }
}
