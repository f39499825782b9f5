/*
 * Lets the user pick a batch and builds a multi-part Crystal report for it. On load the batch
 * combo box is bound to the Batch table of the recipe database. Display Report and the viewer's
 * refresh both run ReportPreparation, which builds a new CrystalReportMain, fills its header from
 * the batch, batch status and recipe tables, creates a DataLogFrm and shows a modal SettingsFrm,
 * then calls each Display method to fill one subreport before handing the report to the viewer.
 * Those methods share the batch, db, dataLog and MainReport fields, so they must run after dataLog
 * is created. Every handler and Display method catches its own exceptions and writes them to the
 * error log.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Diagnostics;
using System.Windows.Forms;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using DbSetup;
using QuavovexEventLogger;
using DataLog;
using CrystalDecisions.CrystalReports.Engine;
using TrendView;
using System.Threading;
using System.Globalization;
using GlobalVariables;

namespace BioCommandReports
{
    [DesignerGenerated()]
    public partial class FrmReport : Form
    {

        /// <summary>
        /// Created in Form1_Load. It is the only path to the recipe and per-batch databases.
        /// </summary>
        private DatabaseSetup db;

        /// <summary>
        /// Created first in Form1_Load and used by every catch block, so exceptions raised before
        /// it exists cannot be logged.
        /// </summary>
        private QUAVOVEXEventLogger errorLogger;
        /// <summary>
        /// Holds the batch name that the Display methods pass to queries and use in report titles.
        /// ReportPreparation reloads it from the combo box on each build.
        /// </summary>
        private Batch batch;
        /// <summary>
        /// Filled once on load and bound to the combo box. ReportPreparation also searches it for
        /// the selected batch's description and recipe ID.
        /// </summary>
        public DataTable dtBatch;
        /// <summary>
        /// Null until the first ReportPreparation. Every Display method reads its time format and
        /// user time window, so none can run before a report build.
        /// </summary>
        private DataLogFrm dataLog;
        /// <summary>
        /// Set by both constructors. The standalone constructor fixes the type to EFT.
        /// </summary>
        private GlobalVar gbls;
        /// <summary>
        /// Replaced by a new instance on every build. The viewer shows whichever instance was last
        /// assigned in ReportPreparation.
        /// </summary>
        public CrystalReportMain MainReport;
      
        /// <summary>
        /// Passed to each new DataLogFrm so it formats data-log times with the same culture as the
        /// form.
        /// </summary>
        System.Globalization.CultureInfo culture;

        /// <summary>
        /// Reads the whole Batch table from the shared recipe database into dtBatch. The combo box
        /// shows and returns BatchName, so SelectedValue is the batch name that the rest of the
        /// form uses.
        /// </summary>
        private void Form1_Load(System.Object sender, System.EventArgs e)
        {
            try
            {
                errorLogger = new QuavovexEventLogger.QUAVOVEXEventLogger(@"C:\BioCommand\errorLogReports.txt", "Error", true);
                db = new DatabaseSetup(errorLogger);
                db.GetDb(dtBatch, "RecipeDatabase", "Batch");
                ComboBoxBatchName.DataSource = dtBatch;
                ComboBoxBatchName.DisplayMember = "BatchName";
                ComboBoxBatchName.ValueMember = "BatchName";
                // Gives ReportPreparation an existing report to treat as the previous one. The
                // first successful build disposes it.
                MainReport = new CrystalReportMain();
            }
            catch (Exception ex)
            {
                errorLogger.LogEvent(QUAVOVEXEventLogger.LogType.Error, QUAVOVEXEventLogger.LogTargets.BOTH, "FrmReport.Form1_Load -  " + ex.ToString());
            }
        }


        /// <summary>
        /// Fills the process-value subreports. Each subreport holds a time column (formula Loop0)
        /// plus up to eight value columns (Loop1 to Loop8, headers col1 to col8). Column i of the
        /// data table goes to the subreport that covers i.
        /// </summary>
        private void DisplayPVMain()
        {
            try
            {
                DataTable _DataLogPV = new DataTable();
                DataTable dataLogTable = new DataTable();
                int LoopCount;
                // Loads the batch's process values, one column per loop plus a DateTime column.
                dataLog.DisplayPV(batch.BatchName, ref _DataLogPV);
                // The type of the replacement time column follows the chosen time format: DateTime
                // for calendar time, string for HH:MM:SS, single for decimal hours. If no format
                // matches, no column is added, the assignment below throws, and the catch logs it.
                if (dataLog.timeFrmt == DataLogFrm.TimeFormat.CalendarTime)
                    _DataLogPV.Columns.Add("DateTimeNew", System.Type.GetType("System.DateTime"));
                else if (dataLog.timeFrmt == DataLogFrm.TimeFormat.HHMMSS)
                    _DataLogPV.Columns.Add("DateTimeNew", System.Type.GetType("System.String"));
                else if (dataLog.timeFrmt == DataLogFrm.TimeFormat.DecimalHRS)
                    _DataLogPV.Columns.Add("DateTimeNew", System.Type.GetType("System.Single"));

                foreach (DataRow row in _DataLogPV.Rows)
                    row["DateTimeNew"] = dataLog.DatalogDisplayEFT((Convert.ToDateTime(row["DateTime"])));
                // A DataTable refuses to remove a column that is part of its primary key, so the
                // key is cleared before DateTime is dropped.
                _DataLogPV.PrimaryKey = null;
                _DataLogPV.Columns.Remove("DateTime");
                _DataLogPV.Columns["DateTimeNew"].ColumnName = "DateTime";
                // Column 0 must be the time column because data columns are numbered from 1 in the
                // loop below.
                _DataLogPV.Columns["DateTime"].SetOrdinal(0);

                dataLogTable = new DataTable();
                LoopCount = 0;
                dataLogTable = _DataLogPV;
                if ((dataLogTable != null))
                {
                    // The subreports are bound to the main report's first table, so their formulas
                    // refer to it by mainTableName.
                    MainReport.Database.Tables[0].SetDataSource(dataLogTable);
             
                    string mainTableName = MainReport.Database.Tables[0].Name;
                    int formulaFieldsCount = MainReport.DataDefinition.FormulaFields.Count;
                    int dataTableColumCount = dataLogTable.Columns.Count;
                    int targetCount = Math.Min(formulaFieldsCount, dataTableColumCount);
                    // Goes through 105 slots (0 to 104), enough for the DateTime column plus 104
                    // loops across thirteen subreports. LoopCount is the slot within the current
                    // subreport and returns to 0 after 8.
                    for (int iCount = 0; iCount <= 104; iCount++)
                    {
                        ReportDocument subReport;
                        switch (iCount)
                        {
                            // The first subreport covers slots 0 to 8 because slot 0 is the shared
                            // DateTime column. Each later subreport covers eight slots.
                            case var @case when 0 <= @case && @case <= 8:
                                {
                                    subReport = MainReport.OpenSubreport("DataLog Process Values( Loops 1 to 8)");
                                    break;
                                }
                            case var case1 when 9 <= case1 && case1 <= 16:
                                {
                                    subReport = MainReport.OpenSubreport("DataLog Process Values( Loops 9 to 16)");
                                    break;
                                }
                            case var case2 when 17 <= case2 && case2 <= 24:
                                {
                                    subReport = MainReport.OpenSubreport("DataLog Process Values( Loops 17 to 24)");
                                    break;
                                }
                            case var case3 when 25 <= case3 && case3 <= 32:
                                {
                                    subReport = MainReport.OpenSubreport("DataLog Process Values( Loops 25 to 32)");
                                    break;
                                }
                            case var case4 when 33 <= case4 && case4 <= 40:
                                {
                                    subReport = MainReport.OpenSubreport("DataLog Process Values( Loops 33 to 40)");
                                    break;
                                }
                            case var case5 when 41 <= case5 && case5 <= 48:
                                {
                                    subReport = MainReport.OpenSubreport("DataLog Process Values( Loops 41 to 48)");
                                    break;
                                }
                            case var case6 when 49 <= case6 && case6 <= 56:
                                {
                                    subReport = MainReport.OpenSubreport("DataLog Process Values( Loops 49 to 56)");
                                    break;
                                }
                            case var case7 when 57 <= case7 && case7 <= 64:
                                {
                                    subReport = MainReport.OpenSubreport("DataLog Process Values( Loops 57 to 64)");
                                    break;
                                }
                            case var case8 when 65 <= case8 && case8 <= 72:
                                {
                                    subReport = MainReport.OpenSubreport("DataLog Process Values( Loops 65 to 72)");
                                    break;
                                }
                            case var case9 when 73 <= case9 && case9 <= 80:
                                {
                                    subReport = MainReport.OpenSubreport("DataLog Process Values( Loops 73 to 80)");
                                    break;
                                }
                            case var case10 when 81 <= case10 && case10 <= 88:
                                {
                                    subReport = MainReport.OpenSubreport("DataLog Process Values( Loops 81 to 88)");
                                    break;
                                }
                            case var case11 when 89 <= case11 && case11 <= 96:
                                {
                                    subReport = MainReport.OpenSubreport("DataLog Process Values( Loops 89 to 96)");
                                    break;
                                }
                            case var case12 when 97 <= case12 && case12 <= 104:
                                {
                                    subReport = MainReport.OpenSubreport("DataLog Process Values( Loops 97 to 104)");
                                    break;
                                }

                            // Never reached while iCount stays within 0 to 104.
                            default:
                                {
                                    subReport = null;
                                    break;
                                }
                        }
                        // Slots that hold a data column set the formulas. Slots past the last
                        // column only blank headers.
                        if (iCount < dataLogTable.Columns.Count)
                        {
                            var columnNAme = dataLogTable.Columns[iCount].ColumnName;
                            int LoopNumber = iCount;
                            Type columntype = null;
                            if (LoopCount > 0)
                            {
                                columntype = dataLogTable.Columns[LoopNumber].DataType;
                            }
                            else if (LoopCount == 0 & iCount != 0)
                            {
                                columnNAme = "DateTime";
                                string txtFmlName = "Loop" + Convert.ToString(LoopCount);
                                FormulaFieldDefinition formuFieldToEdit = subReport.DataDefinition.FormulaFields[txtFmlName];
                                if (formuFieldToEdit != null)
                                    formuFieldToEdit.Text = "{" + mainTableName + "." + columnNAme + "}";
                                LoopCount += 1;
                                columnNAme = dataLogTable.Columns[iCount].ColumnName;
                            }

                            // Each formula field is set to a Crystal field reference such as
                            // {TableName.ColumnName}. Formulas missing from the subreport are
                            // skipped.
                            string subFormuFieldsName = "Loop" + Convert.ToString(LoopCount);
                            FormulaFieldDefinition subFormuFieldToEdit = subReport.DataDefinition.FormulaFields[subFormuFieldsName];
                            if (subFormuFieldToEdit != null)
                                subFormuFieldToEdit.Text = "{" + mainTableName + "." + columnNAme + "}";

                            // Column headers exist only for value columns, so slot 0 (the time
                            // column) gets no header text.
                            if (LoopCount > 0)
                            {
                                var _columnHDeader = dataLogTable.Columns[iCount].ColumnName;
                                var olumnHDeader = "col" + Convert.ToString(LoopCount);
                                var txtcolumnHDeader = subReport.ReportDefinition.ReportObjects[olumnHDeader] as TextObject;
                                if (txtcolumnHDeader != null)
                                    txtcolumnHDeader.Text = _columnHDeader;
                            }
                            var text1Name = "Text1";
                            var ptext1Name = subReport.ReportDefinition.ReportObjects[text1Name] as TextObject;
                            if (ptext1Name != null)
                                ptext1Name.Text = batch.BatchName + ": Data Log Only PV Items Report";
                        }
                        else if (LoopCount != 0)
                        {
                            var olumnHDeader = "col" + Convert.ToString(LoopCount);
                            var txtcolumnHDeader = subReport.ReportDefinition.ReportObjects[olumnHDeader] as TextObject;
                            if (txtcolumnHDeader != null)
                                txtcolumnHDeader.Text = "";
                            // At slot 8 the counter is pulled back, so the same iCount runs again
                            // with LoopCount 0. With no data column, that pass only advances
                            // LoopCount to 1. Example: with 5 columns, slots 5 to 8 blank col5 to
                            // col8, then iCount 8 repeats and iCount 9 blanks col1 of the second
                            // subreport.
                            if (LoopCount == 8)
                                iCount -= 1;
                        }
                        LoopCount += 1;

                        // After slot 8 the next subreport starts again at Loop0.
                        if (LoopCount == 9)
                            LoopCount = 0;  
                    }
                }

                // The count includes the DateTime column, so 12 loops give 13.
                MainReport.DataDefinition.FormulaFields["CountOfLoops"].Text = dataLogTable.Columns.Count.ToString();  
            }
            catch (Exception ex)
            {
                errorLogger.LogEvent(QUAVOVEXEventLogger.LogType.Error, QUAVOVEXEventLogger.LogTargets.BOTH, "FrmReport.DFGeneralSetDataSource -  " + ex.ToString());
            }
        }


        /// <summary>
        /// Opens a modal trend window for the batch currently selected in the combo box. The using
        /// block disposes it once the dialog closes.
        /// </summary>
        private void ButtonDisplayTrend_Click(System.Object sender, System.EventArgs e)
        {
            try
            {
                using (frmTrend MyForm = new frmTrend(Convert.ToString(ComboBoxBatchName.SelectedValue), "Report", errorLogger))
                {
                    MyForm.ReadOnlyMode = false;
                    MyForm.ShowDialog();
                }
            }
            catch(Exception ex)
            {
                errorLogger.LogEvent(QUAVOVEXEventLogger.LogType.Error, QUAVOVEXEventLogger.LogTargets.BOTH, "FrmReport.ButtonDisplayTrend_Click -  " + ex.ToString());
            }

        }

        
        /// <summary>
        /// Fills the alarm-log subreport with every alarm row for the batch, joined to Loops for
        /// the alias name. No time window applies here.
        /// </summary>
        private void DisplayAlarmLog()
        {
            try 
	        {
                DataTable Datatable = new DataTable ();
                batch.BatchName = Convert.ToString(ComboBoxBatchName.SelectedValue);
                string SQLStatement = " Select [DateTime],AliasName,[Activity],[Type],[Value],[Acknowledgedby] From AlarmLog, Loops Where AlarmLog.LoopID = Loops.LoopID";
                // The third argument selects the batch's own database, so the query runs there and
                // not in the recipe database.
                db.GetDb(SQLStatement, Datatable, batch.BatchName);
                var selectedReport = MainReport.OpenSubreport("Batch Alarm Log");
                selectedReport.SetDataSource(Datatable);
                var text1 = "Text1";
                var ptext1 = selectedReport.ReportDefinition.ReportObjects[text1] as TextObject;
                if (ptext1 != null)
                    ptext1.Text = batch.BatchName + ": Alarm Log Report";
            }
            catch (Exception ex)
            {
                errorLogger.LogEvent(QUAVOVEXEventLogger.LogType.Error, QUAVOVEXEventLogger.LogTargets.BOTH, "FrmReports.ButtonDisplayAll_Click -  " + ex.ToString());
	        }     
        }


        /// <summary>
        /// Fills the subreport with tuning values (P, I, D, dead band) and the totalizer for each
        /// logged loop, restricted to the window chosen in SettingsFrm.
        /// </summary>
        private void DisplayAllLoopParameter()
        {
            try 
	        {
                DataTable Datatable = new DataTable ();
                batch.BatchName = Convert.ToString(ComboBoxBatchName.SelectedValue);
                string SQLStatement;
                // A 1/1/1753 end time means no end was chosen, so only the lower bound applies.
                // Both bounds are exclusive.
                if (dataLog.UserEndTime == SettingsFrm.NullDate)
                    SQLStatement = " Select [Datetime],AliasName,[Proportional],[Integral],[Derivative],[DeadBand],[Totalizer] From DataLog, Loops Where DataLog.LoopID = Loops.LoopID and DataLog.Datetime > '" + dataLog.UserStartTime.ToString () + "'";
                else
                    SQLStatement = " Select [Datetime],AliasName,[Proportional],[Integral],[Derivative],[DeadBand],[Totalizer] From DataLog, Loops Where DataLog.LoopID = Loops.LoopID and DataLog.Datetime < '" + dataLog.UserEndTime.ToString () + "' and DataLog.Datetime > '" + dataLog.UserStartTime.ToString () + "'";
                
                // The time bounds are built from DateTime.ToString, so they follow the thread
                // culture at run time.
                db.GetDb(SQLStatement, Datatable, batch.BatchName);
                // Unlike DisplayPVMain, the display time here is always a string, whatever the
                // time format.
                Datatable.Columns.Add("DateTimeNew", System.Type.GetType("System.String"));

                foreach (DataRow row in Datatable.Rows)
                    row["DateTimeNew"] = dataLog.DatalogDisplayEFT((Convert.ToDateTime(row["DateTime"])));
                Datatable.Columns.Remove("DateTime");
                Datatable.Columns["DateTimeNew"].ColumnName = "DateTime";

                var selectedReport = MainReport.OpenSubreport("DataLog PI, DeadBand and Totalizer");
                selectedReport.SetDataSource(Datatable);
                var text1 = "Text1";
                var ptext1 = selectedReport.ReportDefinition.ReportObjects[text1] as TextObject;
                if (ptext1 != null)
                    ptext1.Text = batch.BatchName + ": DataLog PI, DeadBand and Totalizer";
            }
            catch (Exception ex)
            {
                errorLogger.LogEvent(QUAVOVEXEventLogger.LogType.Error, QUAVOVEXEventLogger.LogTargets.BOTH, "FrmReports.ButtonDisplayLoopParameters_Click -  " + ex.ToString());
	        }     
        }
        
        
        /// <summary>
        /// Fills the subreport with setpoint, PV, output, mode and units per loop over the chosen
        /// time window. It builds the query and the time column the same way as
        /// DisplayAllLoopParameter.
        /// </summary>
        private void DisplayAllItems()
        {
            try
            {
                DataTable Datatable = new DataTable ();
                batch.BatchName = Convert.ToString(ComboBoxBatchName.SelectedValue);
                string SQLStatement;
                if (dataLog.UserEndTime == SettingsFrm.NullDate)
                    SQLStatement = " Select [Datetime],AliasName,[Setpoint],[PV],[Output],[Mode],[Units] From DataLog, Loops Where DataLog.LoopID = Loops.LoopID and DataLog.Datetime > '" + dataLog.UserStartTime.ToString () + "'";
                else
                    SQLStatement = " Select [Datetime],AliasName,[Setpoint],[PV],[Output],[Mode],[Units] From DataLog, Loops Where DataLog.LoopID = Loops.LoopID and DataLog.Datetime < '" + dataLog.UserEndTime.ToString () + "' and DataLog.Datetime > '" + dataLog.UserStartTime.ToString () + "'";
                
                db.GetDb(SQLStatement, Datatable, batch.BatchName);
                 Datatable.Columns.Add("DateTimeNew", System.Type.GetType("System.String"));                
                    
                foreach (DataRow row in Datatable.Rows)
                    row["DateTimeNew"] = dataLog.DatalogDisplayEFT((Convert.ToDateTime(row["DateTime"])));
                
                Datatable.Columns.Remove("DateTime");
                Datatable.Columns["DateTimeNew"].ColumnName = "DateTime";

                var selectedReport = MainReport.OpenSubreport("DataLog SP, PV, Output, Mode and Units");
                selectedReport.SetDataSource(Datatable);
                var text1 = "Text1";
                var ptext1 = selectedReport.ReportDefinition.ReportObjects[text1] as TextObject;
                if (ptext1 != null)
                    ptext1.Text = batch.BatchName + ": DataLog SP, PV, Output, Mode and Units";
            }
            catch (Exception ex)
            {
                errorLogger.LogEvent(QUAVOVEXEventLogger.LogType.Error, QUAVOVEXEventLogger.LogTargets.BOTH, "FrmReports.ButtonDisplayAll_Click -  " + ex.ToString());
            }     
        }

        /// <summary>
        /// Loads the whole EventLog table of the batch's database into the event-log subreport. No
        /// time window applies.
        /// </summary>
        private void DisplayEventLog()
        {
            try 
	        {
                DataTable Datatable = new DataTable ();
                db.GetDb(Datatable, batch.BatchName, DatabaseSetup.DatabaseTables.EventLog.ToString());
                var selectedReport = MainReport.OpenSubreport("Batch Event Log");
                selectedReport.SetDataSource(Datatable);
                var text1 = "Text1";
                var ptext1 = selectedReport.ReportDefinition.ReportObjects[text1] as TextObject;
                if (ptext1 != null)
                    ptext1.Text = batch.BatchName + ": Event Log Report";
            }
            catch (Exception ex)
            {
                errorLogger.LogEvent(QUAVOVEXEventLogger.LogType.Error, QUAVOVEXEventLogger.LogTargets.BOTH, "FrmReports.ButtonDisplayAll_Click -  " + ex.ToString());
	        }       
        }

        /// <summary>
        /// Same as DisplayEventLog, but for the UserDefinedLog table and its subreport.
        /// </summary>
        private void DisplayUserDefinedEventLog()
        {           
            try 
	        {
                DataTable Datatable = new DataTable ();
                db.GetDb(Datatable, batch.BatchName, DatabaseSetup.DatabaseTables.UserDefinedLog.ToString());
                var selectedReport = MainReport.OpenSubreport("User Defined Event Log");
                selectedReport.SetDataSource(Datatable);
                var text1 = "Text1";
                var ptext1 = selectedReport.ReportDefinition.ReportObjects[text1] as TextObject;
                if (ptext1 != null)
                    ptext1.Text = batch.BatchName + ": User Defined Event Log Report";
            }
            catch (Exception ex)
            {
                errorLogger.LogEvent(QUAVOVEXEventLogger.LogType.Error, QUAVOVEXEventLogger.LogTargets.BOTH, "FrmReports.DisplayUserDefinedEventLog -  " + ex.ToString());
	        }  
        }


        /// <summary>
        /// The wait message is shown and repainted with Update because ReportPreparation runs on
        /// the UI thread and no paint messages are handled until it returns.
        /// </summary>
        private void ButtonDisplayReports_Click(System.Object sender, System.EventArgs e)
        {
            try
            {
                message Message = new message("Please wait BioCommand is preparing your report...", 0, errorLogger);
                Message.Show();
                Message.Update();
                ReportPreparation();
                Message.Close();
            }
            catch (Exception ex)
            {
                errorLogger.LogEvent(QUAVOVEXEventLogger.LogType.Error, QUAVOVEXEventLogger.LogTargets.BOTH, "FrmReports.ButtonDisplayReports_Click -  " + ex.ToString());
            }
        }
        
        /// <summary>
        /// Builds a complete report for the selected batch. The new report only replaces the
        /// viewer's source once every part is filled.
        /// </summary>
        private void ReportPreparation()
        {
            // Kept so that success can dispose it and failure can restore it.
            CrystalReportMain previousReport = MainReport;
            try
            {
                // The old report is disposed once the new one is shown, so repeated builds do not
                // keep report engines alive.
                 this.MainReport = new CrystalReportMain ();
                             
                // Reads the combo box again, so a viewer refresh builds the currently selected
                // batch, which may differ from the one on display.
                batch.BatchName = Convert.ToString(ComboBoxBatchName.SelectedValue);
                // Doubling single quotes keeps a batch name with an apostrophe from breaking the
                // filter expression. If no row matches, batchRows[0] throws and the catch restores
                // the previous report.
                var batchRows = dtBatch.Select("BatchName = '" + batch.BatchName.Replace("'", "''") + "'");

                var textbatchNAme = MainReport.ReportDefinition.ReportObjects["BatchName"] as TextObject;
                if (textbatchNAme != null)
                    textbatchNAme.Text = batch.BatchName;
                
                var textBatchDescription = MainReport.ReportDefinition.ReportObjects["Description"] as TextObject;
                // Column 2 of the Batch row is used as the description and column 3 as the recipe
                // ID.
                if (textBatchDescription != null)
                    textBatchDescription.Text = Convert.ToString(batchRows[0][2]);           

                                
                var batchStatus = new DataTable ();
                // Row 0 of BatchStatus supplies the start time (column 1) and end time (column 2).
                db.GetDb(batchStatus, batch.BatchName, DatabaseSetup.DatabaseTables.BatchStatus.ToString());
               
                var textStartTime = MainReport.ReportDefinition.ReportObjects["StartTime"] as TextObject;
                if (textStartTime != null)
                    textStartTime.Text = Convert.ToString(batchStatus.Rows[0][1]);
                
                var textEndTime = MainReport.ReportDefinition.ReportObjects["EndTime"] as TextObject;
                if (textEndTime != null)
                {
                    // An end time equal to the 1753 sentinel means the batch has not ended.
                    if (batchStatus.Rows[0][2].Equals(SettingsFrm.NullDate))                    
                        textEndTime.Text = "Batch Running";
                    else
                        textEndTime.Text = Convert.ToString(batchStatus.Rows[0][2]);
                }

                var recipeStatus = new DataTable ();
                db.GetDb(recipeStatus, "RecipeDatabase", DatabaseSetup.DatabaseTables.Recipe.ToString());
                // Looks up the batch's recipe by its numeric ID in the recipe database's Recipe
                // table.
                var recipeRows = recipeStatus.Select(Convert.ToString("RecipeID = " + batchRows[0][3]));                                       
               
                var textRecipeName = MainReport.ReportDefinition.ReportObjects["RecipeName"] as TextObject;
                if (textRecipeName != null)
                {
                    // Binary comparison (textCompare false), so only the exact text "Recipe
                    // Deleted" in column 2 selects that label. Otherwise column 1 is shown as the
                    // name.
                    if (Operators.ConditionalCompareObjectEqual(recipeRows[0][2], "Recipe Deleted", false))                                            
                        textRecipeName.Text = "Recipe Deleted";
                    else
                        textRecipeName.Text = Convert.ToString(recipeRows[0][1]);
                }

                var text1 = "Text1";
                var ptext1 = MainReport.ReportDefinition.ReportObjects[text1] as TextObject;
                if (ptext1 != null)
                    ptext1.Text = batch.BatchName + ": Report";

                // A new DataLogFrm is created per build, so earlier time settings do not carry
                // over.
                dataLog = new DataLogFrm(batch.BatchName, false, false, "Batch", errorLogger, this.culture);
                dataLog.DataLogInitialize();              
                // Shown modally before the Display calls, which read dataLog's time format and
                // user start and end times.
                using (SettingsFrm setBatchtRecordFrm = new SettingsFrm(batch.BatchName, dataLog, errorLogger))
                {
                    setBatchtRecordFrm.ShowDialog();
                }
                
                // Each Display method catches its own errors. A failing subreport is logged, and
                // the report is still shown without it.
                DisplayAllItems();
                DisplayAllLoopParameter();                
                DisplayAlarmLog();
                DisplayEventLog();
                DisplayUserDefinedEventLog();
                DisplayPVMain();
                // Setting the viewer's source only after all subreports are filled means the
                // viewer never shows a half-built report.
                CrystalReportViewer1.ReportSource = MainReport;
                // Disposed only after the viewer points at the new report. On the first build this
                // is the instance made in Form1_Load.
                previousReport?.Dispose();
            }
            catch (Exception ex)
            {
                // Throws before the viewer switch leave the viewer on the previous report, so the
                // new one is disposed and the field restored to match.
                if (MainReport != previousReport)
                {
                    MainReport.Dispose();
                    MainReport = previousReport;
                }
                errorLogger.LogEvent(QUAVOVEXEventLogger.LogType.Error, QUAVOVEXEventLogger.LogTargets.BOTH, "FrmReports.ReportPreparation -  " + ex.ToString());
            }
        }

        /// <summary>
        /// Standalone start: forces en-US on this thread, which the queries write dates in, and
        /// assumes the EFT type.
        /// </summary>
        public FrmReport()
        {
            // Load is wired before InitializeComponent, so Form1_Load runs when the form first
            // shows.
            Load += new System.EventHandler(Form1_Load);
            batch = new Batch();
            dtBatch = new DataTable();
            InitializeComponent();
            // This local shadows the field until it is copied into it below.
            CultureInfo culture = new CultureInfo("en-US");
            System.Threading.Thread.CurrentThread.CurrentCulture = culture;
            this.culture = culture;          
            gbls = new GlobalVar();
            gbls.BioCommandType = GlobalVar.Type.EFT;
        }

        /// <summary>
        /// Hosted start: the caller supplies the culture and globals. The thread culture is left
        /// unchanged, so query dates use whatever culture the caller's thread has.
        /// </summary>
        public FrmReport(CultureInfo cultur, GlobalVar gbl)
        {
            Load += new System.EventHandler(Form1_Load);
            batch = new Batch();
            dtBatch = new DataTable();
            InitializeComponent();
            this.culture = cultur;
            gbls = gbl;
        }
        
        /// <summary>
        /// A viewer refresh rebuilds the whole report, including the modal settings dialog, instead
        /// of re-reading the current one.
        /// </summary>
        private void CrystalReportViewer1_ReportRefresh(System.Object source, CrystalDecisions.Windows.Forms.ViewerEventArgs e)
        {
            try
            {
                message Message = new message("Please wait while is report is refreshing...", 0, errorLogger);
                Message.Show();
                Message.Update();
                ReportPreparation();
                Message.Close();
            }
            catch (Exception ex)
            {
                errorLogger.LogEvent(QUAVOVEXEventLogger.LogType.Error, QUAVOVEXEventLogger.LogTargets.BOTH, "CrystalReportViewer1_ReportRefresh -  " + ex.ToString());
            }
        }       
    }
}
