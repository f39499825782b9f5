/*
 * Writes one business object back to a named table in a SQL Server database chosen per call, or
 * deletes the matching row. UpdateDb reads the whole table into a DataTable through a
 * SqlDataAdapter and lets a SqlCommandBuilder derive the UPDATE. It then copies the object's
 * properties into each row whose first column equals the object's key and pushes the change with
 * adapter.Update. DeleteDb instead opens the connection itself and runs one DELETE built from the
 * table name and the key. Both choose the mapping by an exact table-name match and report the
 * outcome in a SqlInformation result rather than throwing; each caught exception is logged through
 * eventLogger first.
 */
using System;
using System.Diagnostics;
using System.Data.SqlClient;
using System.Data;
using System.Windows.Forms;
using QuavovexEventLogger;


namespace DbSetup
{
    public partial class DatabaseSetup
    {
        /* Updates the row of the given table whose key matches the passed object
       ** and writes the changed row back to the database
       ** */

        public SqlInformation UpdateDb(object obj, string databaseName, string table)
        {
            #region declaration

            // The single result object for the call; every return path hands back this instance
            // with SqlError set, and the exception paths also fill ExceptionMessage.
            SqlInformation sqlInformation = new SqlInformation();
            // The connection string joins the class fields dataSource and cs around the per-call
            // database name, so one method serves any database on that source. The connection is
            // not opened here: Fill and Update open a closed connection themselves and close it
            // again when they finish.
            SqlConnection connection = new SqlConnection(dataSource + ";database=" + databaseName + "; " + cs);
            #endregion

            #region try
            // Every failure inside this block is caught below and turned into a result value;
            // nothing is rethrown to the caller.
            try
            {
                // Selects every column of the table. QuoteIdentifier wraps the name in brackets,
                // so Loops becomes [Loops], and a closing bracket inside the name is doubled; the
                // throwaway builder is used only for this quoting. If table is null the text ends
                // right after from, which SQL Server rejects, so Fill raises a SqlException that
                // is handled below.
                SqlDataAdapter adapter = new SqlDataAdapter("Select * from " + (table == null ? table : new SqlCommandBuilder().QuoteIdentifier(table)), connection);
                // dt receives the entire table, and the key search below scans all of its rows in
                // memory, so the cost of an update grows with the table's size.
                DataTable dt = new DataTable();
                // Attaching the builder to the adapter lets it generate the UPDATE command from
                // the select statement when adapter.Update runs, using the key information the
                // select reports to target each changed row.
                SqlCommandBuilder Builder = new SqlCommandBuilder(adapter);
                // AddWithKey makes Fill also load the primary key and column schema into dt, not
                // just the data.
                adapter.MissingSchemaAction = System.Data.MissingSchemaAction.AddWithKey;
                // CommandTimeout is in seconds, so the select may run for up to 1000 seconds
                // before it times out.
                adapter.SelectCommand.CommandTimeout = 1000;
                // Fill opens the closed connection, reads all rows and closes it again; a missing
                // table or an unknown database surfaces here as a SqlException.
                adapter.Fill(dt);
                // The switch uses exact, case-sensitive string equality. Each case casts obj with
                // as, so an object of the wrong type becomes null and the first key read throws a
                // NullReferenceException, which the general catch reports as Others. Columns are
                // written by ordinal position, so every case depends on the table's column order
                // matching the order written here.
                switch (table)
                {
                    // Loops rows are keyed by LoopID in column 0. Columns 1 to 13 are fixed; in
                    // the recipe database an extra RecipeID column at 14 shifts every later column
                    // by one.
                    case "Loops":
                        #region

                        Loops loop = obj as Loops;

                        foreach (DataRow row in dt.Rows)
                        {
                            // row[0] is unboxed straight to decimal, so column 0 must be a SQL
                            // decimal or numeric column; an int column or a DBNull key makes the
                            // cast throw InvalidCastException. The loop does not stop at the first
                            // match, so every row with an equal key is changed.
                            if ((decimal)row[0] == loop.LoopID)
                            {
                                row[1] = loop.UserName;
                                row[2] = loop.LoopName;
                                row[3] = loop.AliasName;
                                // The conditional yields an object: a nullable with a value boxes
                                // to its underlying value, and an empty one is replaced by DBNull
                                // so the column is written as SQL NULL.
                                row[4] = (loop.InitialSetpoint.HasValue ? loop.InitialSetpoint : Convert.DBNull);
                                row[5] = (loop.EquipmentID.HasValue ? loop.EquipmentID : Convert.DBNull); ;
                                row[6] = loop.OPCServerTagSP;
                                row[7] = loop.OPCServerTagPV;
                                row[8] = loop.OPCServerTagOUT;
                                row[9] = loop.OPCServerTagMODE;
                                row[10] = loop.OPCServerTagUNITS;
                                row[11] = loop.InActive;
                                row[12] = loop.LoopShutdownable;
                                row[13] = loop.LoopShutdown;
                                // index is the column shift for the tail fields: 0 in any database
                                // other than recipeDatabase and 1 in it.
                                int index = 0;
                                if (databaseName == recipeDatabase)
                                {
                                    index = 1;
                                    // Only in the recipe database does column 14 hold RecipeID.
                                    // With index 1, OPCServerTagProp moves from column 14 to 15
                                    // and Unused5 from 26 to 27.
                                    row[14] = loop.RecipeID;
                                }

                                row[14 + index] = loop.OPCServerTagProp;
                                row[15 + index] = loop.OPCServerTagIntegral;
                                row[16 + index] = loop.OpcServerTagDerivative;
                                row[17 + index] = loop.OPCServerTagDeadBand;
                                row[18 + index] = loop.OPCServerTagControlMode;
                                row[19 + index] = loop.OPCServerTagTotalizer;
                                row[20 + index] = loop.OPCServerTagSPL;
                                row[21 + index] = loop.OPCServerTagSPH;
                                row[22 + index] = loop.Unused1;
                                row[23 + index] = loop.Unused2;
                                row[24 + index] = loop.Unused3;
                                row[25 + index] = loop.Unused4;
                                row[26 + index] = loop.Unused5;

                                // Update sends only rows whose state is Modified through the
                                // builder's UPDATE and then accepts them, so a later matching row
                                // in the loop sends just its own change. The returned count is
                                // added to the running total; when no row matches, Update is never
                                // called, the total is left as it was and the call still ends with
                                // Success.
                                sqlInformation.NumberofRowsEffected = sqlInformation.NumberofRowsEffected + adapter.Update(dt);

                            }
                        }
                        // Leaving the switch by break leads to the Success assignment after it.
                        break;
                    #endregion

                    // Email rows are keyed by EmailID. RecipeID is the last column, at 9, and is
                    // written only in the recipe database, so no earlier column shifts.
                    case "Email":
                        #region
                        Email email = obj as Email;

                        foreach (DataRow row in dt.Rows)
                        {

                            if ((decimal)row[0] == email.EmailID)
                            {
                                row[1] = email.EmailTo;
                                row[2] = email.SMTPServer;
                                row[3] = email.UserName;
                                // The password is copied into column 4 exactly as the object holds
                                // it; nothing here transforms it.
                                row[4] = email.Password;
                                row[5] = email.EmailFrom;
                                // PortNumber is nullable; a port that is not set is stored as SQL
                                // NULL.
                                row[6] = (email.PortNumber.HasValue ? email.PortNumber : Convert.DBNull);
                                row[7] = email.Col1;
                                row[8] = email.Col2;
                                if (databaseName == recipeDatabase)
                                {
                                    row[9] = email.RecipeID;
                                }
                                sqlInformation.NumberofRowsEffected = sqlInformation.NumberofRowsEffected + adapter.Update(dt);
                            }
                        }
                        break;
                    #endregion

                    // Equipment rows are keyed by EquipmentID; the recipe database adds RecipeID
                    // as the last column, 13.
                    case "Equipment":
                        #region
                        Equipment e = obj as Equipment;
                        foreach (DataRow row in dt.Rows)
                        {
                            if ((decimal)row[0] == e.EquipmentID)
                            {
                                row[1] = e.EquipmentName;
                                row[2] = e.UserName;
                                row[3] = e.Description;
                                // A ConnectionID without a value is stored as SQL NULL rather than
                                // a default number.
                                row[4] = (e.ConnectionID.HasValue ? e.ConnectionID : Convert.DBNull);
                                row[5] = e.OPCServerName;
                                row[6] = e.CtrlVer;
                                row[7] = e.Name;
                                row[8] = e.Type;
                                row[9] = e.Lock;
                                row[10] = e.SoftVer;
                                row[11] = e.DeviceLockable;
                                row[12] = e.Locked;
                                if (databaseName == recipeDatabase)
                                {
                                    row[13] = e.RecipeID;
                                }
                                sqlInformation.NumberofRowsEffected = sqlInformation.NumberofRowsEffected + adapter.Update(dt);
                            }
                        }
                        break;
                    #endregion

                    // Trend rows are keyed by RecordID, not TrendID: TrendID is an ordinary value
                    // in column 1, so several records may carry the same TrendID and each is
                    // updated on its own call.
                    case "Trend":
                        #region
                        Trend trend = obj as Trend;

                        foreach (DataRow row in dt.Rows)
                        {
                            if ((decimal)row[0] == trend.RecordID)
                            {
                                row[1] = trend.TrendID;
                                row[2] = trend.TrendPOS;
                                row[3] = trend.TrendViewName;
                                row[4] = trend.LoopID;
                                row[5] = trend.Param;
                                row[6] = trend.Format;
                                // The display limits are nullable; a limit without a value becomes
                                // SQL NULL.
                                row[7] = (trend.DisplayHigh.HasValue ? trend.DisplayHigh : Convert.DBNull); ;
                                row[8] = (trend.DisplayLow.HasValue ? trend.DisplayLow : Convert.DBNull); ;
                                row[9] = trend.StartTime;
                                row[10] = trend.EndTime;
                                row[11] = trend.Color;
                                if (databaseName == recipeDatabase)
                                {
                                    // RecipeID is column 12 and exists only in the recipe
                                    // database.
                                    row[12] = trend.RecipeID;

                                }
                                sqlInformation.NumberofRowsEffected = sqlInformation.NumberofRowsEffected + adapter.Update(dt);
                            }
                        }
                        break;
                    #endregion

                    // Alarm rows are keyed by AlarmID. The four limits in columns 3 to 6 are
                    // nullable, so a limit that is not set is stored as SQL NULL.
                    case "Alarm":
                        #region
                        Alarm alarm = obj as Alarm;

                        foreach (DataRow row in dt.Rows)
                        {
                            if ((decimal)row[0] == alarm.AlarmID)
                            {
                                row[1] = alarm.LoopID;
                                row[2] = alarm.Type;
                                row[3] = (alarm.LoLoLim.HasValue ? alarm.LoLoLim : Convert.DBNull); ;
                                row[4] = (alarm.LoLim.HasValue ? alarm.LoLim : Convert.DBNull); ;
                                row[5] = (alarm.HiHiLim.HasValue ? alarm.HiHiLim : Convert.DBNull); ;
                                row[6] = (alarm.HiLim.HasValue ? alarm.HiLim : Convert.DBNull); ;
                                row[7] = alarm.LoShutDownList;
                                row[8] = alarm.HiShutDownList;
                                row[9] = alarm.Priority;
                                row[10] = alarm.Enable;
                                row[11] = alarm.Audible;
                                row[12] = alarm.UserName;
                                if (databaseName == recipeDatabase)
                                {
                                    // RecipeID is column 13, written only in the recipe database.
                                    row[13] = alarm.RecipeID;
                                }
                                sqlInformation.NumberofRowsEffected = sqlInformation.NumberofRowsEffected + adapter.Update(dt);
                            }
                        }

                        break;
                    #endregion

                    // Security rows are keyed by SecurityID and carry only UserName and
                    // AccessLevel, plus RecipeID at column 3 in the recipe database.
                    case "Security":
                        #region
                        Security security = obj as Security;

                        foreach (DataRow row in dt.Rows)
                        {
                            if ((decimal)row[0] == security.SecurityID)
                            {
                                row[1] = security.UserName;
                                row[2] = security.AccessLevel;
                                if (databaseName == recipeDatabase)
                                {
                                    row[3] = security.RecipeID;

                                }
                                sqlInformation.NumberofRowsEffected = sqlInformation.NumberofRowsEffected + adapter.Update(dt);

                            }
                        }
                        break;
                    #endregion

                    // Synoptic rows are keyed by RecordID with SynopticID as an ordinary column 1;
                    // the coordinates X1 to Y2 fill columns 7 to 10, and LoopID and the two
                    // display limits are nullable.
                    case "Synoptic":
                        #region
                        Synoptic synoptic = obj as Synoptic;
                        foreach (DataRow row in dt.Rows)
                        {
                            if ((decimal)row[0] == synoptic.RecordID)
                            {
                                row[1] = synoptic.SynopticID;
                                row[2] = synoptic.SynopticViewName;
                                row[3] = synoptic.Element;
                                row[4] = (synoptic.LoopID.HasValue ? synoptic.LoopID : Convert.DBNull);
                                row[5] = synoptic.Param;
                                row[6] = synoptic.Format;
                                row[7] = synoptic.X1;
                                row[8] = synoptic.Y1;
                                row[9] = synoptic.X2;
                                row[10] = synoptic.Y2;
                                row[11] = (synoptic.DisplayHigh.HasValue ? synoptic.DisplayHigh : Convert.DBNull);
                                row[12] = (synoptic.DisplayLow.HasValue ? synoptic.DisplayLow : Convert.DBNull);
                                row[13] = synoptic.Color;
                                row[14] = synoptic.UserName;
                                if (databaseName == recipeDatabase)
                                {
                                    // Column 15 exists only in the recipe database.
                                    row[15] = synoptic.RecipeID;
                                }
                                sqlInformation.NumberofRowsEffected = sqlInformation.NumberofRowsEffected + adapter.Update(dt);

                            }
                        }
                        break;
                    #endregion

                    // Program rows are keyed by RecordID. The two loop IDs, the four inputs and
                    // Value are nullable and become SQL NULL when empty, while the text columns 18
                    // to 20 are copied as they are.
                    case "Program":
                        #region
                        Program program = obj as Program;

                        foreach (DataRow row in dt.Rows)
                        {
                            if ((decimal)row[0] == program.RecordID)
                            {
                                row[1] = program.ProgramID;
                                row[2] = program.ProgramViewName;
                                row[3] = program.Element;
                                row[4] = (program.LoopID1.HasValue ? program.LoopID1 : Convert.DBNull);
                                row[5] = (program.LoopID2.HasValue ? program.LoopID2 : Convert.DBNull);
                                row[6] = program.Param1;
                                row[7] = program.Param2;
                                row[8] = program.X1;
                                row[9] = program.Y1;
                                row[10] = program.X2;
                                row[11] = program.Y2;
                                row[12] = (program.Input1.HasValue ? program.Input1 : Convert.DBNull);
                                row[13] = (program.Input2.HasValue ? program.Input2 : Convert.DBNull);
                                row[14] = (program.Input3.HasValue ? program.Input3 : Convert.DBNull);
                                row[15] = (program.Input4.HasValue ? program.Input4 : Convert.DBNull);
                                row[16] = program.Active;
                                row[17] = (program.Value.HasValue ? program.Value : Convert.DBNull);
                                row[18] = program.ProgramText;
                                row[19] = program.Comments;
                                row[20] = program.ErrorText;
                                if (databaseName == recipeDatabase)
                                {
                                    // RecipeID is column 21, written only in the recipe database.
                                    row[21] = program.RecipeID;
                                }
                                sqlInformation.NumberofRowsEffected = sqlInformation.NumberofRowsEffected + adapter.Update(dt);

                            }
                        }
                        break;
                    #endregion

                    // Folder rows are keyed by FolderID. There is no recipeDatabase branch, so the
                    // same four columns after the key are written in every database.
                    case "Folder":
                        #region
                        Folder folder = obj as Folder;

                        foreach (DataRow row in dt.Rows)
                        {

                            if ((decimal)row[0] == folder.FolderID)
                            {
                                row[1] = folder.Name;
                                row[2] = folder.Description;
                                // ParentFolderID is assigned directly, with no DBNull
                                // substitution.
                                row[3] = folder.ParentFolderID;
                                row[4] = folder.IsBatch;
                                sqlInformation.NumberofRowsEffected = sqlInformation.NumberofRowsEffected + adapter.Update(dt);

                            }
                        }
                        break;
                    #endregion

                    // BCVersion rows are keyed by BCVersionID, and only the name and TimeRemaining
                    // are written.
                    case "BCVersion":
                        #region
                        BCVersion bcversion = obj as BCVersion;

                        foreach (DataRow row in dt.Rows)
                        {

                            if ((decimal)row[0] == bcversion.BCVersionID)
                            {

                                row[1] = bcversion.BCVersionName;
                                row[2] = bcversion.TimeRemaining;
                                sqlInformation.NumberofRowsEffected = sqlInformation.NumberofRowsEffected + adapter.Update(dt);
                            }

                        }
                        break;
                    #endregion

                    // Recipe rows are keyed by RecipeID itself, so there is no recipeDatabase
                    // branch; FolderID in column 6 is written as given.
                    case "Recipe":
                        #region
                        Recipe recipe = obj as Recipe;

                        foreach (DataRow row in dt.Rows)
                        {
                            if ((decimal)row[0] == recipe.RecipeID)
                            {
                                row[1] = recipe.RecipeName;
                                row[2] = recipe.Description;
                                row[3] = recipe.UsedInBatch;
                                row[4] = recipe.Owner;
                                row[5] = recipe.DateTime;
                                row[6] = recipe.FolderID;
                                sqlInformation.NumberofRowsEffected = sqlInformation.NumberofRowsEffected + adapter.Update(dt);

                            }
                        }
                        break;
                    #endregion

                    // SecurityVariables rows are keyed by SecurityVariableID; only LogOffTime and
                    // SecurityEnabled change.
                    case "SecurityVariables":
                        #region
                        SecurityVariables securityVariables = obj as SecurityVariables;

                        foreach (DataRow row in dt.Rows)
                        {

                            if ((decimal)row[0] == securityVariables.SecurityVariableID)
                            {
                                row[1] = securityVariables.LogOffTime;
                                row[2] = securityVariables.SecurityEnabled;
                                sqlInformation.NumberofRowsEffected = sqlInformation.NumberofRowsEffected + adapter.Update(dt);

                            }

                        }
                        break;
                    #endregion

                    // Batch rows are keyed by BatchID. RecipeID sits at column 3 and is written in
                    // every database, unlike the tables above that write it only in
                    // recipeDatabase.
                    case "Batch":
                        #region
                        Batch batch = obj as Batch;

                        foreach (DataRow row in dt.Rows)
                        {

                            if ((decimal)row[0] == batch.BatchID)
                            {

                                row[1] = batch.BatchName;
                                row[2] = batch.Description;
                                row[3] = batch.RecipeID;
                                // A DataLogInterval without a value is stored as SQL NULL.
                                row[4] = (batch.DataLogInterval.HasValue ? batch.DataLogInterval : Convert.DBNull);
                                row[5] = batch.Owner;
                                row[6] = batch.DateTime;
                                row[7] = batch.DisplayDecimalHours;
                                row[8] = batch.FolderID;
                                sqlInformation.NumberofRowsEffected = sqlInformation.NumberofRowsEffected + adapter.Update(dt);

                            }
                        }
                        break;
                    #endregion

                    #region Running batches

                    // RunningBatches rows have no recipe column, so the same two fields are
                    // written in every database.
                    case "RunningBatches":
                        RunningBatches batchViewMapping = obj as RunningBatches;

                        foreach (DataRow row in dt.Rows)
                        {
                            // Matches on BatchID and writes the name and running state.
                            if ((decimal)row[0] == batchViewMapping.BatchID)
                            {
                                row[1] = batchViewMapping.BatchName;
                                row[2] = batchViewMapping.Running;
                                sqlInformation.NumberofRowsEffected = sqlInformation.NumberofRowsEffected + adapter.Update(dt);
                            }
                        }
                        break;
                    #endregion

                    #region Batch view

                    // BatchView rows are found by comparing column 0 with ProgramID, while
                    // DeleteDb removes them by BatchViewID. The three view IDs follow in columns 1
                    // to 3, and RecipeID goes to column 4 only in the recipe database.
                    case "BatchView":
                        BatchView batchView = obj as BatchView;

                        foreach (DataRow row in dt.Rows)
                        {
                            if ((decimal)row[0] == batchView.ProgramID)
                            {

                                row[1] = batchView.SynopticID;
                                row[2] = batchView.TrendID;
                                row[3] = batchView.AlarmID;
                                if (databaseName == recipeDatabase)
                                {
                                    row[4] = batchView.RecipeID;

                                }
                                sqlInformation.NumberofRowsEffected = sqlInformation.NumberofRowsEffected + adapter.Update(dt);
                            }
                        }
                        break;
                    #endregion
                    #region

                    // EventLog rows are keyed by EventID; the nullable Value becomes SQL NULL when
                    // it has no value.
                    case "EventLog":
                        EventLog eventLog = obj as EventLog;
                        foreach (DataRow row in dt.Rows)
                        {
                            if ((decimal)row[0] == eventLog.EventID)
                            {
                                row[1] = eventLog.TimeStamp;
                                row[2] = eventLog.Description;
                                row[3] = (eventLog.Value.HasValue ? eventLog.Value : Convert.DBNull);
                                row[4] = eventLog.UserName;
                                row[5] = eventLog.Comments;
                                sqlInformation.NumberofRowsEffected = sqlInformation.NumberofRowsEffected + adapter.Update(dt);

                            }
                        }
                        break;
                    #endregion

                    #region

                    // UserDefinedEventLog rows are also keyed by EventID, with three plain columns
                    // after it.
                    case "UserDefinedEventLog":
                        UserDefinedEventLog userDefinedEventLog = obj as UserDefinedEventLog;
                        foreach (DataRow row in dt.Rows)
                        {
                            if ((decimal)row[0] == userDefinedEventLog.EventID)
                            {
                                row[1] = userDefinedEventLog.TimeStamp;
                                row[2] = userDefinedEventLog.UserName;
                                row[3] = userDefinedEventLog.Comments;
                                sqlInformation.NumberofRowsEffected = sqlInformation.NumberofRowsEffected + adapter.Update(dt);

                            }
                        }
                        break;
                    #endregion

                    #region

                    // DataLog rows are keyed by DataLogID. Every measured quantity from SP through
                    // Unused5 is nullable and becomes SQL NULL when empty, while LoopID, Datetime,
                    // Mode and Units are copied directly.
                    case "DataLog":
                        DataLog dataLog = obj as DataLog;
                        foreach (DataRow row in dt.Rows)
                        {
                            if ((decimal)row[0] == dataLog.DataLogID)
                            {
                                row[1] = dataLog.LoopID;
                                row[2] = dataLog.Datetime;
                                row[3] = (dataLog.SP.HasValue ? dataLog.SP : Convert.DBNull);
                                row[4] = (dataLog.PV.HasValue ? dataLog.PV : Convert.DBNull);
                                row[5] = (dataLog.Output.HasValue ? dataLog.Output : Convert.DBNull);
                                row[6] = dataLog.Mode;
                                row[7] = dataLog.Units;
                                row[8] = (dataLog.Proportional.HasValue ? dataLog.Proportional : Convert.DBNull);
                                row[9] = (dataLog.Integral.HasValue ? dataLog.Integral : Convert.DBNull);
                                row[10] = (dataLog.Derivative.HasValue ? dataLog.Derivative : Convert.DBNull);
                                row[11] = (dataLog.Deadband.HasValue ? dataLog.Deadband : Convert.DBNull);
                                row[12] = (dataLog.ControlMode.HasValue ? dataLog.ControlMode : Convert.DBNull);
                                row[13] = (dataLog.Totalizer.HasValue ? dataLog.Totalizer : Convert.DBNull);
                                row[14] = (dataLog.SPL.HasValue ? dataLog.SPL : Convert.DBNull);
                                row[15] = (dataLog.SPH.HasValue ? dataLog.SPH : Convert.DBNull);
                                row[16] = (dataLog.Unused1.HasValue ? dataLog.Unused1 : Convert.DBNull);
                                row[17] = (dataLog.Unused2.HasValue ? dataLog.Unused2 : Convert.DBNull);
                                row[18] = (dataLog.Unused3.HasValue ? dataLog.Unused3 : Convert.DBNull);
                                row[19] = (dataLog.Unused4.HasValue ? dataLog.Unused4 : Convert.DBNull);
                                row[20] = (dataLog.Unused5.HasValue ? dataLog.Unused5 : Convert.DBNull);

                                sqlInformation.NumberofRowsEffected = sqlInformation.NumberofRowsEffected + adapter.Update(dt);

                            }
                        }
                        break;
                    #endregion

                    #region

                    // AlarmLog rows are keyed by AlarmLogID; every field, Value included, is
                    // assigned directly with no DBNull substitution.
                    case "AlarmLog":
                        AlarmLog alarmLog = obj as AlarmLog;
                        foreach (DataRow row in dt.Rows)
                        {
                            if ((decimal)row[0] == alarmLog.AlarmLogID)
                            {
                                row[1] = alarmLog.AlarmID;
                                row[2] = alarmLog.LoopID;
                                row[3] = alarmLog.Type;
                                row[4] = alarmLog.Activity;
                                row[5] = alarmLog.Datetime;
                                row[6] = alarmLog.Value;
                                row[7] = alarmLog.AcknowledgeBy;
                                sqlInformation.NumberofRowsEffected = sqlInformation.NumberofRowsEffected + adapter.Update(dt);

                            }
                        }
                        break;
                    #endregion

                    #region

                    // After the key, EFT rows carry only the start and end times and the Assumed
                    // flag.
                    case "EFT":
                        EFT eft = obj as EFT;
                        foreach (DataRow row in dt.Rows)
                        {
                            // EFT rows match on EFTID in column 0.
                            if ((decimal)row[0] == eft.EFTID)
                            {
                                row[1] = eft.StartTime;
                                row[2] = eft.EndTime;
                                row[3] = eft.Assumed;
                                sqlInformation.NumberofRowsEffected = sqlInformation.NumberofRowsEffected + adapter.Update(dt);

                            }
                        }
                        break;

                    #endregion

                    #region

                    // StaticVariables rows are keyed by RecordID. ElementID goes to column 1, and
                    // the sixteen nullable values Static1 to Static16 fill columns 2 to 17, each
                    // becoming SQL NULL when empty.
                    case "StaticVariables":
                        StaticVariables staticVariables = obj as StaticVariables;
                        foreach (DataRow row in dt.Rows)
                        {
                            if ((decimal)row[0] == staticVariables.RecordID)
                            {

                                row[1] = staticVariables.ElementID;
                                row[2] = (staticVariables.Static1.HasValue ? staticVariables.Static1 : Convert.DBNull);
                                row[3] = (staticVariables.Static2.HasValue ? staticVariables.Static2 : Convert.DBNull);
                                row[4] = (staticVariables.Static3.HasValue ? staticVariables.Static3 : Convert.DBNull);
                                row[5] = (staticVariables.Static4.HasValue ? staticVariables.Static4 : Convert.DBNull);
                                row[6] = (staticVariables.Static5.HasValue ? staticVariables.Static5 : Convert.DBNull);
                                row[7] = (staticVariables.Static6.HasValue ? staticVariables.Static6 : Convert.DBNull);
                                row[8] = (staticVariables.Static7.HasValue ? staticVariables.Static7 : Convert.DBNull);
                                row[9] = (staticVariables.Static8.HasValue ? staticVariables.Static8 : Convert.DBNull);
                                row[10] = (staticVariables.Static9.HasValue ? staticVariables.Static9 : Convert.DBNull);
                                row[11] = (staticVariables.Static10.HasValue ? staticVariables.Static10 : Convert.DBNull);
                                row[12] = (staticVariables.Static11.HasValue ? staticVariables.Static11 : Convert.DBNull);
                                row[13] = (staticVariables.Static12.HasValue ? staticVariables.Static12 : Convert.DBNull);
                                row[14] = (staticVariables.Static13.HasValue ? staticVariables.Static13 : Convert.DBNull);
                                row[15] = (staticVariables.Static14.HasValue ? staticVariables.Static14 : Convert.DBNull);
                                row[16] = (staticVariables.Static15.HasValue ? staticVariables.Static15 : Convert.DBNull);
                                row[17] = (staticVariables.Static16.HasValue ? staticVariables.Static16 : Convert.DBNull);

                                sqlInformation.NumberofRowsEffected = sqlInformation.NumberofRowsEffected + adapter.Update(dt);

                            }
                        }
                        break;
                    #endregion

                    #region

                    // GlobalVariables rows are keyed by RecordID with Global1 to Global16 directly
                    // in columns 1 to 16; each value without a value becomes SQL NULL.
                    case "GlobalVariables":
                        GlobalVariables globalVariables = obj as GlobalVariables;
                        foreach (DataRow row in dt.Rows)
                        {
                            if ((decimal)row[0] == globalVariables.RecordID)
                            {

                                row[1] = (globalVariables.Global1.HasValue ? globalVariables.Global1 : Convert.DBNull);
                                row[2] = (globalVariables.Global2.HasValue ? globalVariables.Global2 : Convert.DBNull);
                                row[3] = (globalVariables.Global3.HasValue ? globalVariables.Global3 : Convert.DBNull);
                                row[4] = (globalVariables.Global4.HasValue ? globalVariables.Global4 : Convert.DBNull);
                                row[5] = (globalVariables.Global5.HasValue ? globalVariables.Global5 : Convert.DBNull);
                                row[6] = (globalVariables.Global6.HasValue ? globalVariables.Global6 : Convert.DBNull);
                                row[7] = (globalVariables.Global7.HasValue ? globalVariables.Global7 : Convert.DBNull);
                                row[8] = (globalVariables.Global8.HasValue ? globalVariables.Global8 : Convert.DBNull);
                                row[9] = (globalVariables.Global9.HasValue ? globalVariables.Global9 : Convert.DBNull);
                                row[10] = (globalVariables.Global10.HasValue ? globalVariables.Global10 : Convert.DBNull);
                                row[11] = (globalVariables.Global11.HasValue ? globalVariables.Global11 : Convert.DBNull);
                                row[12] = (globalVariables.Global12.HasValue ? globalVariables.Global12 : Convert.DBNull);
                                row[13] = (globalVariables.Global13.HasValue ? globalVariables.Global13 : Convert.DBNull);
                                row[14] = (globalVariables.Global14.HasValue ? globalVariables.Global14 : Convert.DBNull);
                                row[15] = (globalVariables.Global15.HasValue ? globalVariables.Global15 : Convert.DBNull);
                                row[16] = (globalVariables.Global16.HasValue ? globalVariables.Global16 : Convert.DBNull);

                                sqlInformation.NumberofRowsEffected = sqlInformation.NumberofRowsEffected + adapter.Update(dt);

                            }
                        }
                        break;
                    #endregion

                    #region

                    // Any other name ends here. Fill has already run against that name, so a table
                    // that exists but has no case is read and then reported as TableNotFound,
                    // while a table that does not exist fails earlier in Fill with a SqlException.
                    default:
                        sqlInformation.SqlError = SqlInformation.SqlExceptionType.TableNotFound;
                        // This return skips the Success assignment below; the finally block still
                        // runs.
                        return sqlInformation;
                    #endregion
                }
                // Fill and Update have already closed the connection, so this call normally finds
                // it closed, and Close on a closed SqlConnection does nothing.
                connection.Close();
                // This runs after the switch for every listed table, so it sets the final status of
                // the call.
                sqlInformation.SqlError = SqlInformation.SqlExceptionType.Success;
                return sqlInformation;
            }
            #endregion

            #region catch
            catch (SqlException ex)
            {
                // The entry goes to the in-memory log target and names the method at frame 1 of
                // the class's sTrace, the database, the table and the full exception text. The
                // caller learns of the failure only through the returned result.
                eventLogger.LogEvent(QUAVOVEXEventLogger.LogType.Error, QUAVOVEXEventLogger.LogTargets.Memory, " " + sTrace.GetFrame(1).GetMethod() + " Databasesetup.UpdateDb  Database Name is " + databaseName + " Table is " + table + " -  " + ex.ToString());

                // getExceptiondetails turns the SQL Server error number into a SqlExceptionType,
                // and the message is kept alongside it.
                sqlInformation.SqlError = getExceptiondetails(ex.Number);
                sqlInformation.ExceptionMessage = ex.Message;
                // The state check here and in finally means each path closes the connection at
                // most once.
                if (connection.State == ConnectionState.Open)
                {
                    connection.Close();
                }
                return sqlInformation;
            }
            catch (Exception ex)
            {
                // Everything that is not a SqlException lands here, such as an object of the wrong
                // type (null after as), a non-decimal or null key in column 0, or a value the
                // DataTable refuses for a column.
                eventLogger.LogEvent(QUAVOVEXEventLogger.LogType.Error, QUAVOVEXEventLogger.LogTargets.Memory, " " + sTrace.GetFrame(1).GetMethod() + " Databasesetup.UpdateDb  Database Name is " + databaseName + " Table is " + table + " -  " + ex.ToString());

                // These failures carry no SQL error number, so they are reported as Others.
                sqlInformation.SqlError = SqlInformation.SqlExceptionType.Others;
                sqlInformation.ExceptionMessage = ex.Message;
                if (connection.State == ConnectionState.Open)
                {
                    connection.Close();
                }
                return sqlInformation;
            }
            #endregion

            #region finally
            finally
            {
                // finally runs after each return above, including the TableNotFound return, so the
                // connection is closed on every path through UpdateDb.
                if (connection.State == ConnectionState.Open)
                {
                    connection.Close();
                }

            }
            #endregion
        }

        /* Deletes the row of the given table whose key matches the passed object
      ** */

        public SqlInformation DeleteDb(object obj, string databaseName, string table)
        {
            #region declaration
            // The single result returned from every path of DeleteDb.
            SqlInformation sqlInformation = new SqlInformation();
            // Built the same way as in UpdateDb, from dataSource, the database name and cs.
            SqlConnection connection = new SqlConnection(dataSource + ";database=" + databaseName + "; " + cs);
            #endregion
            #region try

            try
            {
                // The command is created from the connection, so it runs on that connection
                // without further setup.
                SqlCommand command = connection.CreateCommand();
                // The DELETE may run for up to 1000 seconds before timing out.
                command.CommandTimeout = 1000;
                // Unlike UpdateDb, the connection is opened explicitly before the switch and stays
                // open through ExecuteNonQuery, and the finally block closes it. An unknown
                // database or an unreachable server fails here with a SqlException.
                connection.Open();
                string query;
                // Each case builds the DELETE text by concatenating the table name, unquoted, with
                // the key value's string form, and only sets CommandText; the single execution
                // follows the switch. As in UpdateDb, an object of the wrong type is null after as
                // and throws a NullReferenceException, reported as Others.
                switch (table)
                {
                    case "Loops":
                        Loops loop = obj as Loops;
                        // Example: a Loops object with LoopID 42 gives DELETE FROM Loops WHERE
                        // LoopID =42, which removes every row with that key.
                        query = "DELETE FROM " + table + " WHERE LoopID =" + loop.LoopID;
                        command.CommandText = query;
                        break;

                    case "Email":
                        Email email = obj as Email;
                        // Email rows are deleted by EmailID, the same key UpdateDb matches in
                        // column 0.
                        query = "Delete From " + table + " Where EmailID = " + email.EmailID;
                        command.CommandText = query;
                        break;

                    case "Equipment":
                        Equipment loops = obj as Equipment;
                        // Equipment rows are deleted by EquipmentID.
                        query = "DELETE FROM " + table + " WHERE EquipmentID =" + loops.EquipmentID;
                        command.CommandText = query;
                        break;

                    case "Trend":
                        Trend trend = obj as Trend;

                        // Trend rows are deleted by RecordID, so only rows with that RecordID go,
                        // not every record that shares its TrendID.
                        query = "DELETE FROM " + table + " WHERE RecordID =" + trend.RecordID;
                        command.CommandText = query;
                        break;

                    case "Alarm":
                        Alarm alarm = obj as Alarm;
                        // Alarm rows are deleted by AlarmID.
                        query = "DELETE FROM " + table + " WHERE AlarmID =" + alarm.AlarmID;
                        command.CommandText = query;
                        break;

                    case "Synoptic":
                        Synoptic synoptic = obj as Synoptic;

                        // Synoptic rows are deleted by RecordID rather than SynopticID.
                        query = "DELETE FROM " + table + " WHERE RecordID =" + synoptic.RecordID;
                        command.CommandText = query;
                        break;

                    case "Program":
                        Program program = obj as Program;

                        // Program rows are deleted by RecordID rather than ProgramID.
                        query = "DELETE FROM " + table + " WHERE RecordID =" + program.RecordID;
                        command.CommandText = query;
                        break;

                    case "Recipe":
                        Recipe recipe = obj as Recipe;

                        // The statement names only the Recipe table; RecipeID columns in other
                        // tables are not part of it.
                        query = "DELETE FROM " + table + " WHERE RecipeID =" + recipe.RecipeID;
                        command.CommandText = query;
                        break;

                    case "SecurityVariables":
                        SecurityVariables securityVariables = obj as SecurityVariables;

                        // SecurityVariables rows are deleted by SecurityVariableID.
                        query = "DELETE FROM " + table + " WHERE SecurityVariableID =" + securityVariables.SecurityVariableID;
                        command.CommandText = query;
                        break;

                    case "Batch":
                        Batch batch = obj as Batch;

                        // Batch rows are deleted by BatchID.
                        query = "DELETE FROM " + table + " WHERE BatchID =" + batch.BatchID;
                        command.CommandText = query;
                        break;

                    case "BCVersion":
                        BCVersion bcversion = obj as BCVersion;

                        // BCVersion rows are deleted by BCVersionID.
                        query = "DELETE FROM " + table + " WHERE BCVersionID =" + bcversion.BCVersionID;
                        command.CommandText = query;
                        break;

                    case "RunningBatches":
                        RunningBatches runningBatches = obj as RunningBatches;
                        // RunningBatches entries are deleted by BatchID, the same key UpdateDb
                        // matches.
                        query = "DELETE FROM " + table + " Where BatchID =" + runningBatches.BatchID;
                        command.CommandText = query;
                        break;

                    #region Batch view
                    case "BatchView":
                        BatchView batchViewMapping = obj as BatchView;

                        // BatchView rows are deleted by BatchViewID, whereas UpdateDb locates them
                        // by comparing column 0 with ProgramID.
                        query = "DELETE FROM " + table + " WHERE BatchViewID =" + batchViewMapping.BatchViewID;
                        command.CommandText = query;
                        break;
                    #endregion

                    #region

                    case "EventLog":
                        EventLog eventLog = obj as EventLog;
                        // EventLog rows are deleted by EventID.
                        query = "DELETE FROM " + table + " WHERE EventID =" + eventLog.EventID;
                        command.CommandText = query;
                        break;
                    #endregion

                    #region

                    case "UserDefinedEventLog":
                        UserDefinedEventLog userDefinedEventLog = obj as UserDefinedEventLog;
                        // UserDefinedEventLog rows are also deleted by EventID, within their own
                        // table.
                        query = "DELETE FROM " + table + " WHERE EventID =" + userDefinedEventLog.EventID;
                        command.CommandText = query;
                        break;
                    #endregion

                    #region

                    case "DataLog":
                        DataLog dataLog = obj as DataLog;
                        // DataLog rows are deleted by DataLogID.
                        query = "DELETE FROM " + table + " WHERE DataLogID =" + dataLog.DataLogID;
                        command.CommandText = query;
                        break;
                    #endregion

                    #region

                    case "AlarmLog":
                        AlarmLog alarmLog = obj as AlarmLog;
                        // AlarmLog rows are deleted by AlarmLogID.
                        query = "DELETE FROM " + table + " WHERE AlarmLogID =" + alarmLog.AlarmLogID;
                        command.CommandText = query;
                        break;
                    #endregion

                    #region

                    case "EFT":
                        EFT eft = obj as EFT;
                        // EFT rows are deleted by EFTID.
                        query = "DELETE FROM " + table + " WHERE EFTID =" + eft.EFTID;
                        command.CommandText = query;
                        break;
                    #endregion

                    #region

                    case "StaticVariables":
                        StaticVariables staticVariables = obj as StaticVariables;
                        // StaticVariables rows are deleted by RecordID.
                        query = "DELETE FROM " + table + " WHERE RecordID =" + staticVariables.RecordID;
                        command.CommandText = query;
                        break;
                    #endregion

                    #region

                    case "GlobalVariables":
                        GlobalVariables globalVariables = obj as GlobalVariables;
                        // GlobalVariables rows are deleted by RecordID.
                        query = "DELETE FROM " + table + " WHERE RecordID =" + globalVariables.RecordID;
                        command.CommandText = query;
                        break;
                    #endregion

                    #region

                    // Any name without a case lands here, including Folder and Security, which
                    // UpdateDb handles; SqlError is set to TableNotFound and CommandText is left
                    // unset.
                    default:
                        sqlInformation.SqlError = SqlInformation.SqlExceptionType.TableNotFound;
                        break;
                    #endregion

                }
                // ExecuteNonQuery returns the number of rows the DELETE removed; it is 0 when no
                // row had the key, and that is still reported as Success.
                sqlInformation.NumberofRowsEffected = command.ExecuteNonQuery();
                sqlInformation.SqlError = SqlInformation.SqlExceptionType.Success;
                return sqlInformation;
            }
            #endregion
            
            #region catch
            catch (SqlException ex)
            {
                // The same log entry as in UpdateDb, naming DeleteDb, written to the in-memory
                // target before the error is mapped.
                eventLogger.LogEvent(QUAVOVEXEventLogger.LogType.Error, QUAVOVEXEventLogger.LogTargets.Memory, " " + sTrace.GetFrame(1).GetMethod() + " Databasesetup.DeleteDb  Database Name is " + databaseName + " Table is " + table + " -  " + ex.ToString());

                // The SQL Server error number is mapped to a SqlExceptionType, and the message is
                // kept with it.
                sqlInformation.SqlError = getExceptiondetails(ex.Number);
                sqlInformation.ExceptionMessage = ex.Message;
                // The connection was opened before the switch, so a SQL failure during execution
                // usually leaves it open, and it is closed here.
                if (connection.State == ConnectionState.Open)
                {
                    connection.Close();
                }
                return sqlInformation;
            }
            catch (Exception ex)
            {
                // Non-SQL failures, such as a null object after the as cast, end up here.
                eventLogger.LogEvent(QUAVOVEXEventLogger.LogType.Error, QUAVOVEXEventLogger.LogTargets.Memory, " " + sTrace.GetFrame(1).GetMethod() + " Databasesetup.DeleteDb  Database Name is " + databaseName + " Table is " + table + " -  " + ex.ToString());

                // These failures carry no SQL error number, so they are reported as Others.
                sqlInformation.SqlError = SqlInformation.SqlExceptionType.Others;
                sqlInformation.ExceptionMessage = ex.Message;
                if (connection.State == ConnectionState.Open)
                {
                    connection.Close();
                }
                return sqlInformation;
            }
            #endregion
            
            #region finally
            finally
            {
                // Runs after every return, so the connection opened before the switch is closed on
                // each path.
                if (connection.State == ConnectionState.Open)
                {
                    connection.Close();
                }
            }
            #endregion
        }
    }
}
