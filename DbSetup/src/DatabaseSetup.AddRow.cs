/*
 * Inserts one row into a named table of a named SQL Server database and reports the outcome as a
 * SqlInformation value. AddDb picks a case by the table name, casts the supplied object to the
 * matching row type and writes an INSERT ... VALUES statement with no column list. It adds named
 * parameters for nullable values first, then calls AddTextParameters to append the positional @p0,
 * @p1, ... text parameters. Nine of the tables use a second statement with one extra RecipeID
 * value when the database name equals the recipeDatabase field. Every exception is logged through
 * eventLogger and turned into an error code instead of being rethrown.
 */
using System;
using System.Data;
using System.Data.SqlClient;
using System.Windows.Forms;
using System.IO;
using QuavovexEventLogger;

namespace DbSetup
{
    public partial class DatabaseSetup
    {
        /// <summary>
        /// Inserts a row into the specified table 
        /// </summary>
        /// <param name="obj">
        /// The object which contains the elementvalues to be entered
        /// </param>
        /// <param name="databaseName">
        /// To which Database the row needs to be entered (Ex:RecipeDatabase , VBYBatch)
        /// </param>
        /// <param name="table">
        /// To which table in the Database it should be entered (Ex:Loops, Trend, Alarm)
        /// </param>
        /// <returns>
        /// returns the no.of rows effected and success or failure of the sql execution in a object
        /// </returns>
        public SqlInformation AddDb(object obj, string databaseName, string table)
        {
            string sqlcmd;
            // Collects the result: SqlError is set on every exit path, NumberofRowsEffected only
            // after a successful execute, and ExceptionMessage only in the two catch blocks.
            SqlInformation sqlInformaton = new SqlInformation();
            // The connection string joins the dataSource field, the databaseName argument and the
            // cs field, so the target database is whatever name the caller passes; constructing
            // the object does not connect, which happens only at sqlcon.Open below.
            SqlConnection sqlcon = new SqlConnection(@dataSource + @";database="+databaseName+"; " + cs);
            try
            {
                SqlCommand command = new SqlCommand();
                command.Connection = sqlcon;
                // CommandTimeout is in seconds, so the statement may run up to 1000 seconds before
                // ExecuteNonQuery fails with a timeout SqlException, which the first catch then
                // maps.
                command.CommandTimeout = 1000;
                // Starts empty so that a case which sets no text values, as GlobalVariables does,
                // makes AddTextParameters add nothing; every other case replaces it with an array
                // whose length must equal the number of @p placeholders in its statement.
                object[] textValues = new object[0];
                #region Insert into table
                // The match is by exact, case-sensitive string, and an unknown name falls to
                // default. The table name reaches the statement text only after it equalled a case
                // label. Each case casts obj with as, so an object of another type becomes null
                // and the first property read throws NullReferenceException, which the general
                // catch reports as Others.
                switch (table)
                {
                    case "Loops":
                        Loops loopsdata = obj as Loops;
                        // String equality here is ordinal and case-sensitive, so only an exact
                        // match with recipeDatabase selects the longer statement that carries
                        // RecipeID.
                        if (databaseName == recipeDatabase)
                        {
                            // Because VALUES has no column list, placeholders must follow the
                            // table's column order: three text values, then @loop and @EquipmentID
                            // in the fourth and fifth columns, then the remaining text values.
                            sqlcmd = "INSERT INTO " + table + " VALUES ( @p0,@p1,@p2,  @loop , @EquipmentID ,@p3,@p4,@p5,@p6,@p7,@p8,@p9,@p10,@p11,@p12,@p13,@p14,@p15,@p16,@p17,@p18,@p19,@p20,@p21,@p22,@p23,@p24) ";
                            // RecipeID is the twelfth item here, so it binds to @p11 and lands
                            // between the LoopShutdown and OPCServerTagProp columns rather than at
                            // the end; the array has 25 items for @p0 to @p24, one more than the
                            // 24 of the other branch. Boolean flags are sent as their ToString
                            // text, True or False.
                            textValues = new object[] { loopsdata.UserName, loopsdata.LoopName, loopsdata.AliasName, loopsdata.OPCServerTagSP, loopsdata.OPCServerTagPV, loopsdata.OPCServerTagOUT, loopsdata.OPCServerTagMODE, loopsdata.OPCServerTagUNITS, loopsdata.InActive.ToString(), loopsdata.LoopShutdownable.ToString(), loopsdata.LoopShutdown.ToString(), loopsdata.RecipeID, loopsdata.OPCServerTagProp, loopsdata.OPCServerTagIntegral, loopsdata.OpcServerTagDerivative, loopsdata.OPCServerTagDeadBand, loopsdata.OPCServerTagControlMode, loopsdata.OPCServerTagTotalizer, loopsdata.OPCServerTagSPL, loopsdata.OPCServerTagSPH, loopsdata.Unused1, loopsdata.Unused2, loopsdata.Unused3, loopsdata.Unused4, loopsdata.Unused5 };
                        }
                        else
                        {
                            sqlcmd = "INSERT INTO " + table + " VALUES ( @p0,@p1,@p2,  @loop , @EquipmentID ,@p3,@p4,@p5,@p6,@p7,@p8,@p9,@p10,@p11,@p12,@p13,@p14,@p15,@p16,@p17,@p18,@p19,@p20,@p21,@p22,@p23) ";
                            textValues = new object[] { loopsdata.UserName, loopsdata.LoopName, loopsdata.AliasName, loopsdata.OPCServerTagSP, loopsdata.OPCServerTagPV, loopsdata.OPCServerTagOUT, loopsdata.OPCServerTagMODE, loopsdata.OPCServerTagUNITS, loopsdata.InActive.ToString(), loopsdata.LoopShutdownable.ToString(), loopsdata.LoopShutdown.ToString(), loopsdata.OPCServerTagProp, loopsdata.OPCServerTagIntegral, loopsdata.OpcServerTagDerivative, loopsdata.OPCServerTagDeadBand, loopsdata.OPCServerTagControlMode, loopsdata.OPCServerTagTotalizer, loopsdata.OPCServerTagSPL, loopsdata.OPCServerTagSPH, loopsdata.Unused1, loopsdata.Unused2, loopsdata.Unused3, loopsdata.Unused4, loopsdata.Unused5 };
                        }
                        command.CommandText = sqlcmd;
                        // Named parameters are added before AddTextParameters runs, so @loop is
                        // Parameters[0] and @EquipmentID is Parameters[1]; the index-based null
                        // handling depends on that order.
                        command.Parameters.Add(new SqlParameter("@loop", loopsdata.InitialSetpoint));
                        // ADO.NET treats a parameter whose Value is null as not supplied, so a
                        // null InitialSetpoint is replaced by DBNull to insert SQL NULL instead.
                        if (loopsdata.InitialSetpoint == null)
                            command.Parameters[0].Value = Convert.DBNull;
                        command.Parameters.Add(new SqlParameter("@EquipmentID", loopsdata.EquipmentID));
                        if (loopsdata.EquipmentID == null)
                            command.Parameters[1].Value = Convert.DBNull;
                        break;
                    case "Email":
                        Email emailData = obj as Email;
                        if (databaseName == recipeDatabase)
                        {
                            // @PortNumber fills the sixth column, after the five leading text
                            // values; in the recipe branch RecipeID is the last array item and
                            // binds to @p7.
                            sqlcmd = "INSERT INTO " + table + " Values ( @p0,@p1,@p2,@p3,@p4 , @PortNumber , @p5,@p6,@p7) ";
                            textValues = new object[] { emailData.EmailTo, emailData.SMTPServer, emailData.UserName, emailData.Password, emailData.EmailFrom, emailData.Col1, emailData.Col2, emailData.RecipeID };
                        }
                        else
                        {
                            sqlcmd = "INSERT INTO " + table + " Values ( @p0,@p1,@p2,@p3,@p4 , @PortNumber , @p5,@p6) ";
                            textValues = new object[] { emailData.EmailTo, emailData.SMTPServer, emailData.UserName, emailData.Password, emailData.EmailFrom, emailData.Col1, emailData.Col2 };
                        }
                        command.CommandText = sqlcmd;
                        // @PortNumber is the only named parameter in this case, so it is
                        // Parameters[0] when the null check runs.
                        command.Parameters.Add(new SqlParameter("@PortNumber", emailData.PortNumber));
                        if (emailData.PortNumber == null)
                        command.Parameters[0].Value = Convert.DBNull;
                        break;
                    case "Equipment":
                        Equipment equipmentData = obj as Equipment;
                        if (databaseName == recipeDatabase)
                        {
                            // @ConnectionID is the fourth column; the twelve text values bind @p0
                            // to @p11 with RecipeID last, and DeviceLockable and Locked go in as
                            // True or False text.
                            sqlcmd = "INSERT INTO " + table + " VALUES ( @p0 , @p1 , @p2 , @ConnectionID  , @p3 , @p4 , @p5 , @p6 , @p7 , @p8 , @p9 , @p10 , @p11) ";
                            textValues = new object[] { equipmentData.EquipmentName, equipmentData.UserName, equipmentData.Description, equipmentData.OPCServerName, equipmentData.CtrlVer, equipmentData.Name, equipmentData.Type, equipmentData.Lock, equipmentData.SoftVer, equipmentData.DeviceLockable.ToString(), equipmentData.Locked.ToString(), equipmentData.RecipeID };
                        }
                        else
                        {
                            sqlcmd = "INSERT INTO " + table + " VALUES ( @p0 , @p1 , @p2, @ConnectionID  , @p3 , @p4 , @p5 , @p6 , @p7 , @p8 , @p9 , @p10) ";
                            textValues = new object[] { equipmentData.EquipmentName, equipmentData.UserName, equipmentData.Description, equipmentData.OPCServerName, equipmentData.CtrlVer, equipmentData.Name, equipmentData.Type, equipmentData.Lock, equipmentData.SoftVer, equipmentData.DeviceLockable.ToString(), equipmentData.Locked.ToString() };
                        }
                        command.CommandText = sqlcmd;
                        command.Parameters.Add(new SqlParameter("@ConnectionID", equipmentData.ConnectionID));
                        if (equipmentData.ConnectionID == null)
                            command.Parameters[0].Value = Convert.DBNull;
                        break;
                    case "Trend":
                        Trend trendData = obj as Trend;
                        if (databaseName == recipeDatabase)
                        {
                            // DisplayHigh and DisplayLow take the seventh and eighth columns as
                            // named parameters, while StartTime and EndTime travel as whatever
                            // text Convert.ToString makes of them through @p6 and @p7, unlike the
                            // typed DateTime parameters of the EFT case.
                            sqlcmd = "INSERT INTO " + table + " VALUES ( @p0 , @p1 , @p2 , @p3 , @p4 , @p5 , @DisplayHigh ,@DisplayLow ,@p6 , @p7 , @p8 , @p9) ";
                            textValues = new object[] { trendData.TrendID, trendData.TrendPOS, trendData.TrendViewName, trendData.LoopID, trendData.Param, trendData.Format, trendData.StartTime, trendData.EndTime, trendData.Color, trendData.RecipeID };
                        }
                        else
                        {
                            sqlcmd = "INSERT INTO " + table + " VALUES ( @p0 , @p1 , @p2 , @p3 , @p4 , @p5 , @DisplayHigh ,@DisplayLow ,@p6 , @p7 , @p8) ";
                            textValues = new object[] { trendData.TrendID, trendData.TrendPOS, trendData.TrendViewName, trendData.LoopID, trendData.Param, trendData.Format, trendData.StartTime, trendData.EndTime, trendData.Color };
                        }
                        command.CommandText = sqlcmd;
                        // Example: with DisplayHigh null and DisplayLow set, Parameters[0] becomes
                        // DBNull and Parameters[1] keeps DisplayLow; the @p parameters are
                        // appended later and never shift these indices.
                        command.Parameters.Add(new SqlParameter("@DisplayHigh", trendData.DisplayHigh));
                        if (trendData.DisplayHigh == null)
                        command.Parameters[0].Value = Convert.DBNull;
                        command.Parameters.Add(new SqlParameter("@DisplayLow", trendData.DisplayLow));
                        if (trendData.DisplayLow == null)
                        command.Parameters[1].Value = Convert.DBNull;
                        break;
                    case "Alarm":
                        Alarm alarmData = obj as Alarm;
                        if (databaseName == recipeDatabase)
                        {
                            // The placeholders follow the column order LoLo, Lo, HiHi, Hi. The null
                            // checks follow the order the parameters are added in.
                            sqlcmd = "INSERT INTO " + table + " VALUES ( @p0 , @p1 , @LoLoLim , @LoLim ,@HiHiLim , @HiLim , @p2 , @p3 , @p4 , @p5 , @p6 , @p7,@p8) ";
                            // LoopID and Type fill the first two columns, the four limits follow,
                            // then the text values from LoShutDownList onward, seven in this
                            // branch with RecipeID at @p8 and six in the other; Enable and Audible
                            // go in as True or False text.
                            textValues = new object[] { alarmData.LoopID, alarmData.Type, alarmData.LoShutDownList, alarmData.HiShutDownList, alarmData.Priority, alarmData.Enable.ToString(), alarmData.Audible.ToString(), alarmData.UserName, alarmData.RecipeID };
                        }
                        else
                        {
                            sqlcmd = "INSERT INTO " + table + " VALUES ( @p0 , @p1 , @LoLoLim , @LoLim ,@HiHiLim , @HiLim , @p2 , @p3 , @p4 , @p5 , @p6 , @p7) ";
                            textValues = new object[] { alarmData.LoopID, alarmData.Type, alarmData.LoShutDownList, alarmData.HiShutDownList, alarmData.Priority, alarmData.Enable.ToString(), alarmData.Audible.ToString(), alarmData.UserName };
                        }
                        command.CommandText = sqlcmd;
                        command.Parameters.Add(new SqlParameter("@LoLoLim", alarmData.LoLoLim));
                        command.Parameters.Add(new SqlParameter("@LoLim", alarmData.LoLim));
                        command.Parameters.Add(new SqlParameter("@HiHiLim", alarmData.HiHiLim));
                        command.Parameters.Add(new SqlParameter("@HiLim", alarmData.HiLim));
                        if (alarmData.LoLoLim == null)
                            command.Parameters[0].Value = Convert.DBNull;
                        if (alarmData.LoLim == null)
                            command.Parameters[1].Value = Convert.DBNull;
                        if (alarmData.HiHiLim == null)
                            command.Parameters[2].Value = Convert.DBNull;
                        if (alarmData.HiLim == null)
                            command.Parameters[3].Value = Convert.DBNull;
                        break;
                    case "Synoptic":
                        Synoptic synopticData = obj as Synoptic;
                        if (databaseName == recipeDatabase)
                        {
                            // @loopID is the fourth column and the display limits the eleventh and
                            // twelfth; Color binds to @p9 right after them, followed by UserName
                            // at @p10 and, in this branch, RecipeID at @p11.
                            sqlcmd = "INSERT INTO " + table + " VALUES ( @p0 , @p1 , @p2 , @loopID , @p3 , @p4 , @p5 , @p6 , @p7 , @p8 , @DisplayHigh ,@DisplayLow ,@p9 , @p10,@p11) ";
                            textValues = new object[] { synopticData.SynopticID, synopticData.SynopticViewName, synopticData.Element, synopticData.Param, synopticData.Format, synopticData.X1, synopticData.Y1, synopticData.X2, synopticData.Y2, synopticData.Color, synopticData.UserName, synopticData.RecipeID };
                        }
                        else
                        {
                            sqlcmd = "INSERT INTO " + table + " VALUES (@p0 , @p1 , @p2 , @loopID , @p3 , @p4 , @p5 , @p6 , @p7 , @p8 , @DisplayHigh ,@DisplayLow ,@p9 , @p10) ";
                            textValues = new object[] { synopticData.SynopticID, synopticData.SynopticViewName, synopticData.Element, synopticData.Param, synopticData.Format, synopticData.X1, synopticData.Y1, synopticData.X2, synopticData.Y2, synopticData.Color, synopticData.UserName };
                        }
                        // In this case parameters are added before CommandText is set at the end
                        // of the case; the order does not matter because the text is only read
                        // when ExecuteNonQuery runs.
                        command.Parameters.Add(new SqlParameter("@loopID", synopticData.LoopID));
                        if (synopticData.LoopID == null)
                            command.Parameters[0].Value = Convert.DBNull;
                        command.Parameters.Add(new SqlParameter("@DisplayHigh", synopticData.DisplayHigh));
                        if (synopticData.DisplayHigh == null)
                            command.Parameters[1].Value = Convert.DBNull;
                        command.Parameters.Add(new SqlParameter("@DisplayLow", synopticData.DisplayLow));
                        if (synopticData.DisplayLow == null)
                            command.Parameters[2].Value = Convert.DBNull;
                        command.CommandText = sqlcmd;
                        break;
                    case "Program":
                        Program programData = obj as Program;
                        if (databaseName == recipeDatabase)
                        {
                            // Seven named parameters sit among the text values: LoopID1 and
                            // LoopID2 in columns four and five, Input1 to Input4 right after Y2
                            // (@p8), and @Value between Active (@p9) and ProgramText (@p10).
                            sqlcmd = "INSERT INTO " + table + " VALUES ( @p0 , @p1 , @p2 ,@LoopID1,@LoopID2, @p3 , @p4 , @p5 , @p6 , @p7 , @p8 ,@Input1,@Input2,@Input3,@Input4, @p9 ,@Value, @p10 , @p11 , @p12 , @p13) ";
                            textValues = new object[] { programData.ProgramID, programData.ProgramViewName, programData.Element, programData.Param1, programData.Param2, programData.X1, programData.Y1, programData.X2, programData.Y2, programData.Active.ToString(), programData.ProgramText, programData.Comments, programData.ErrorText, programData.RecipeID };
                        }
                        else
                        {
                            sqlcmd = "INSERT INTO " + table + " VALUES ( @p0 , @p1 , @p2 ,@LoopID1,@LoopID2, @p3 , @p4 , @p5 , @p6 , @p7 , @p8 ,@Input1,@Input2,@Input3,@Input4, @p9 ,@Value, @p10 , @p11 , @p12) ";
                            textValues = new object[] { programData.ProgramID, programData.ProgramViewName, programData.Element, programData.Param1, programData.Param2, programData.X1, programData.Y1, programData.X2, programData.Y2, programData.Active.ToString(), programData.ProgramText, programData.Comments, programData.ErrorText };
                        }
                        command.CommandText = sqlcmd;
                        // Each add is followed by its check, so the indices run from 0 for
                        // @LoopID1 to 6 for @Value; inserting a new named parameter in the middle
                        // would shift every later index.
                        command.Parameters.Add(new SqlParameter("@LoopID1", programData.LoopID1));
                        if (programData.LoopID1 == null)
                            command.Parameters[0].Value = Convert.DBNull;
                        command.Parameters.Add(new SqlParameter("@LoopID2", programData.LoopID2));
                        if (programData.LoopID2 == null)
                            command.Parameters[1].Value = Convert.DBNull;
                        command.Parameters.Add(new SqlParameter("@Input1", programData.Input1));
                        if (programData.Input1 == null)
                            command.Parameters[2].Value = Convert.DBNull;
                        command.Parameters.Add(new SqlParameter("@Input2", programData.Input2));
                        if (programData.Input2 == null)
                            command.Parameters[3].Value = Convert.DBNull;
                        command.Parameters.Add(new SqlParameter("@Input3", programData.Input3));
                        if (programData.Input3 == null)
                            command.Parameters[4].Value = Convert.DBNull;
                        command.Parameters.Add(new SqlParameter("@Input4", programData.Input4));
                        if (programData.Input4 == null)
                            command.Parameters[5].Value = Convert.DBNull;
                        command.Parameters.Add(new SqlParameter("@Value", programData.Value));
                        if (programData.Value == null)
                            command.Parameters[6].Value = Convert.DBNull;
                        break;
                    case "Security":
                        Security securityData = obj as Security;
                        if (databaseName == recipeDatabase)
                        {
                            // Only text values: in the recipe database AddTextParameters yields
                            // @p0 UserName, @p1 AccessLevel and @p2 RecipeID.
                            sqlcmd = "INSERT INTO " + table + " VALUES ( @p0 , @p1 , @p2) ";
                            textValues = new object[] { securityData.UserName, securityData.AccessLevel, securityData.RecipeID };
                        }
                        else
                        {
                            sqlcmd = "INSERT INTO " + table + " VALUES ( @p0 , @p1) ";
                            textValues = new object[] { securityData.UserName, securityData.AccessLevel };
                        }
                        command.CommandText = sqlcmd;
                        break;
                    case "Folder":
                        Folder folderData = obj as Folder;
                        // This case and every later one except BatchView has no recipeDatabase
                        // branch, so the same statement is used whichever database is named.
                        sqlcmd = "INSERT INTO " + table + " VALUES ( @p0 , @p1 , @p2 , @p3) ";
                        // ParentFolderID goes in as its Convert.ToString text and IsBatch as True
                        // or False.
                        textValues = new object[] { folderData.Name, folderData.Description, folderData.ParentFolderID, folderData.IsBatch.ToString() };
                        command.CommandText = sqlcmd;
                        break;
                    case "BCVersion":
                        BCVersion bcData = obj as BCVersion;
                        sqlcmd = "INSERT INTO " + table + " VALUES ( @p0 , @p1) ";
                        // TimeRemaining passes through Convert.ToString like every @p value, so
                        // the column receives its text form.
                        textValues = new object[] { bcData.BCVersionName, bcData.TimeRemaining };
                        command.CommandText = sqlcmd;
                        break;
                    case "Recipe":
                        Recipe recipeData = obj as Recipe;
                        sqlcmd = "INSERT INTO " + table + " VALUES ( @p0 , @p1 , @p2 , @p3 , @p4 , @p5) ";
                        // Every value here is text: if DateTime holds a DateTime, Convert.ToString
                        // formats it with the current culture and the server must convert that
                        // text to the column's type.
                        textValues = new object[] { recipeData.RecipeName, recipeData.Description, recipeData.UsedInBatch.ToString(), recipeData.Owner, recipeData.DateTime, recipeData.FolderID };
                        command.CommandText = sqlcmd;
                        break;
                    case "Batch":
                        Batch batchData = obj as Batch;
                        // RecipeID is an ordinary third column here in both databases, followed by
                        // @DataLogInterval as the only value that can be SQL NULL.
                        sqlcmd = "INSERT INTO " + table + " VALUES ( @p0 , @p1 , @p2, @DataLogInterval ,@p3 , @p4 , @p5 , @p6) ";
                        textValues = new object[] { batchData.BatchName, batchData.Description, batchData.RecipeID, batchData.Owner, batchData.DateTime, batchData.DisplayDecimalHours.ToString(), batchData.FolderID };
                        command.CommandText = sqlcmd;
                        command.Parameters.Add(new SqlParameter("@DataLogInterval", batchData.DataLogInterval));
                        if (batchData.DataLogInterval == null)
                            command.Parameters[0].Value = Convert.DBNull;
                        break;
                    case "RunningBatches":
                        RunningBatches runbatchdata = obj as RunningBatches;
                        sqlcmd = "INSERT INTO " + table + " VALUES ( @p0 , @p1 , @p2) ";
                        // Running goes in as True or False text after the batch's ID and name.
                        textValues = new object[] { runbatchdata.BatchID, runbatchdata.BatchName, runbatchdata.Running.ToString() };
                        command.CommandText = sqlcmd;
                        break;
                    case "BatchView":
                        BatchView batchViewData = obj as BatchView;
                        if (databaseName == recipeDatabase)
                        {
                            // The four view identifiers go in as text; the recipe branch appends
                            // RecipeID as @p4.
                            sqlcmd = "INSERT INTO " + table + " VALUES (@p0 , @p1 , @p2 , @p3 , @p4)";
                            textValues = new object[] { batchViewData.ProgramID, batchViewData.SynopticID, batchViewData.TrendID, batchViewData.AlarmID, batchViewData.RecipeID };
                        }
                        else
                        {
                            sqlcmd = "INSERT INTO " + table + " VALUES (@p0 , @p1 , @p2 , @p3)";
                            textValues = new object[] { batchViewData.ProgramID, batchViewData.SynopticID, batchViewData.TrendID, batchViewData.AlarmID };
                        }
                        command.CommandText = sqlcmd;
                        break;
                    case "EventLog":
                        EventLog eventLogData = obj as EventLog;
                        // @Value is the third column between Description (@p1) and UserName (@p2);
                        // it is the only value in this case that can become SQL NULL, since null
                        // text values become empty strings in AddTextParameters.
                        sqlcmd = "INSERT INTO " + table + " VALUES (@p0 , @p1 , @Value , @p2 , @p3)";
                        textValues = new object[] { eventLogData.TimeStamp, eventLogData.Description, eventLogData.UserName, eventLogData.Comments };
                        command.CommandText = sqlcmd;
                        command.Parameters.Add(new SqlParameter("@Value", eventLogData.Value));
                        if (eventLogData.Value == null)
                            command.Parameters[0].Value = Convert.DBNull;
                        break;
                    case "UserDefinedEventLog":
                        UserDefinedEventLog userDefinedLogData = obj as UserDefinedEventLog;
                        // Three text values only, so a null UserName or Comments is stored as an
                        // empty string.
                        sqlcmd = "INSERT INTO " + table + " VALUES (@p0 , @p1 , @p2)";
                        textValues = new object[] { userDefinedLogData.TimeStamp, userDefinedLogData.UserName, userDefinedLogData.Comments };
                        command.CommandText = sqlcmd;
                        break;
                    case "DataLog":
                        DataLog dataLogData = obj as DataLog;
                        // LoopID and Datetime fill the first two columns, SP, PV and Output the
                        // next three, Mode and Units bind to @p2 and @p3, and the last thirteen
                        // columns are named parameters; 16 named and 4 text parameters give the 20
                        // columns.
                        sqlcmd = "INSERT INTO " + table + " VALUES (@p0 , @p1 , @SP , @PV , @Output , @p2 , @p3 , @Proportional , @Integral , @Derivative , @DeadBand , @ControlMode , @Totalizer , @SPL , @SPH , @Unused1 , @Unused2 , @Unused3 , @Unused4 , @Unused5)";
                        textValues = new object[] { dataLogData.LoopID, dataLogData.Datetime, dataLogData.Mode, dataLogData.Units };
                        command.CommandText = sqlcmd;
                        // Each add is followed by its own null check, so the index equals the add
                        // position: Parameters[0] is @SP and Parameters[15] is @Unused5.
                        command.Parameters.Add(new SqlParameter("@SP", dataLogData.SP));
                        if (dataLogData.SP == null)
                            command.Parameters[0].Value = Convert.DBNull;
                        command.Parameters.Add(new SqlParameter("@PV", dataLogData.PV));
                        if (dataLogData.PV == null)
                            command.Parameters[1].Value = Convert.DBNull;
                        command.Parameters.Add(new SqlParameter("@Output", dataLogData.Output));
                        if (dataLogData.Output == null)
                            command.Parameters[2].Value = Convert.DBNull;
                        command.Parameters.Add(new SqlParameter("@Proportional", dataLogData.Proportional));
                        if (dataLogData.Proportional == null)
                            command.Parameters[3].Value = Convert.DBNull;
                        command.Parameters.Add(new SqlParameter("@Integral", dataLogData.Integral));
                        if (dataLogData.Integral == null)
                            command.Parameters[4].Value = Convert.DBNull;
                        command.Parameters.Add(new SqlParameter("@Derivative", dataLogData.Derivative));
                        if (dataLogData.Derivative == null)
                            command.Parameters[5].Value = Convert.DBNull;
                        // The property is named Deadband but the parameter is created as
                        // @DeadBand, which is the name the statement text uses; binding goes by
                        // the parameter name, not the property.
                        command.Parameters.Add(new SqlParameter("@DeadBand", dataLogData.Deadband));
                        if (dataLogData.Deadband == null)
                            command.Parameters[6].Value = Convert.DBNull;
                        command.Parameters.Add(new SqlParameter("@ControlMode", dataLogData.ControlMode));
                        if (dataLogData.ControlMode == null)
                            command.Parameters[7].Value = Convert.DBNull;
                        command.Parameters.Add(new SqlParameter("@Totalizer", dataLogData.Totalizer));
                        if (dataLogData.Totalizer == null)
                            command.Parameters[8].Value = Convert.DBNull;
                        command.Parameters.Add(new SqlParameter("@SPL", dataLogData.SPL));
                        if (dataLogData.SPL == null)
                            command.Parameters[9].Value = Convert.DBNull;
                        command.Parameters.Add(new SqlParameter("@SPH", dataLogData.SPH));
                        if (dataLogData.SPH == null)
                            command.Parameters[10].Value = Convert.DBNull;
                        command.Parameters.Add(new SqlParameter("@Unused1", dataLogData.Unused1));
                        if (dataLogData.Unused1 == null)
                            command.Parameters[11].Value = Convert.DBNull;
                        command.Parameters.Add(new SqlParameter("@Unused2", dataLogData.Unused2));
                        if (dataLogData.Unused2 == null)
                            command.Parameters[12].Value = Convert.DBNull;
                        command.Parameters.Add(new SqlParameter("@Unused3", dataLogData.Unused3));
                        if (dataLogData.Unused3 == null)
                            command.Parameters[13].Value = Convert.DBNull;
                        command.Parameters.Add(new SqlParameter("@Unused4", dataLogData.Unused4));
                        if (dataLogData.Unused4 == null)
                            command.Parameters[14].Value = Convert.DBNull;
                        command.Parameters.Add(new SqlParameter("@Unused5", dataLogData.Unused5));
                        if (dataLogData.Unused5 == null)
                            command.Parameters[15].Value = Convert.DBNull;
                        break;
                     case "AlarmLog":
                        AlarmLog alarmLogData = obj as AlarmLog;
                        sqlcmd = "INSERT INTO " + table + " VALUES (@p0 , @p1 , @p2 , @p3 , @p4 , @p5 , @p6)";
                        // Every value, including Value and AcknowledgeBy, is text, so a null here
                        // reaches the table as an empty string rather than NULL, unlike the named
                        // parameters of DataLog.
                        textValues = new object[] { alarmLogData.AlarmID, alarmLogData.LoopID, alarmLogData.Type, alarmLogData.Activity, alarmLogData.Datetime, alarmLogData.Value, alarmLogData.AcknowledgeBy };
                        command.CommandText = sqlcmd;
                        break;
                    case "EFT":
                        EFT eftData = obj as EFT;
                        // StartTime and EndTime are the first two columns as typed parameters and
                        // Assumed is the third as True or False text; neither time gets a DBNull
                        // swap.
                        sqlcmd = "INSERT INTO " + table + " VALUES (@StartTime , @EndTime , @p0)";
                        textValues = new object[] { eftData.Assumed.ToString() };
                        command.CommandText = sqlcmd;
                        // SqlDbType.DateTime sets the type sent to the server instead of inferring
                        // it, so these values skip the Convert.ToString text step the @p
                        // parameters use.
                        SqlParameter StartDate = new SqlParameter("@StartTime", SqlDbType.DateTime);
                        StartDate.Value = eftData.StartTime;
                        command.Parameters.Add(StartDate);
                        SqlParameter EndDate = new SqlParameter("@EndTime", SqlDbType.DateTime);
                        EndDate.Value = eftData.EndTime;
                        command.Parameters.Add(EndDate);
                        break;
                    case "SecurityVariables":
                        SecurityVariables securityVariablesData = obj as SecurityVariables;
                        sqlcmd = "INSERT INTO " + table + " VALUES ( @p0 , @p1)";
                        // LogOffTime goes as its Convert.ToString text and SecurityEnabled as True
                        // or False.
                        textValues = new object[] { securityVariablesData.LogOffTime, securityVariablesData.SecurityEnabled.ToString() };
                        command.CommandText = sqlcmd;
                        break;
                    case "StaticVariables":
                        StaticVariables staticVariablesData = obj as
                        StaticVariables;
                        // ElementID is the only text value (@p0); the two literals joined by +
                        // form one statement with @static1 to @static16 after it.
                        sqlcmd = "INSERT INTO " + table + " VALUES ( @p0" +
                            ",@static1,@static2,@static3,@static4,@static5,@static6,@static7,@static8,@static9,@static10,@static11,@static12,@static13,@static14,@static15,@static16 )";
                        textValues = new object[] { staticVariablesData.ElementID };
                        command.CommandText = sqlcmd;
                        // Indices 0 to 15 map @static1 to @static16 in add order, since no text
                        // parameter exists yet.
                        command.Parameters.Add(new SqlParameter("@static1", staticVariablesData.Static1));
                        if (staticVariablesData.Static1 == null)
                            command.Parameters[0].Value = Convert.DBNull;
                        command.Parameters.Add(new SqlParameter("@static2", staticVariablesData.Static2));
                        if (staticVariablesData.Static2 == null)
                            command.Parameters[1].Value = Convert.DBNull;
                        command.Parameters.Add(new SqlParameter("@static3", staticVariablesData.Static3));
                        if (staticVariablesData.Static3 == null)
                            command.Parameters[2].Value = Convert.DBNull;
                        command.Parameters.Add(new SqlParameter("@static4", staticVariablesData.Static4));
                        if (staticVariablesData.Static4 == null)
                            command.Parameters[3].Value = Convert.DBNull;
                        command.Parameters.Add(new SqlParameter("@static5", staticVariablesData.Static5));
                        if (staticVariablesData.Static5 == null)
                            command.Parameters[4].Value = Convert.DBNull;
                        command.Parameters.Add(new SqlParameter("@static6", staticVariablesData.Static6));
                        if (staticVariablesData.Static6 == null)
                            command.Parameters[5].Value = Convert.DBNull;
                        command.Parameters.Add(new SqlParameter("@static7", staticVariablesData.Static7));
                        if (staticVariablesData.Static7 == null)
                            command.Parameters[6].Value = Convert.DBNull;
                        command.Parameters.Add(new SqlParameter("@static8", staticVariablesData.Static8));
                        if (staticVariablesData.Static8 == null)
                            command.Parameters[7].Value = Convert.DBNull;
                        command.Parameters.Add(new SqlParameter("@static9", staticVariablesData.Static9));
                        if (staticVariablesData.Static9 == null)
                            command.Parameters[8].Value = Convert.DBNull;
                        command.Parameters.Add(new SqlParameter("@static10", staticVariablesData.Static10));
                        if (staticVariablesData.Static10 == null)
                            command.Parameters[9].Value = Convert.DBNull;
                        command.Parameters.Add(new SqlParameter("@static11", staticVariablesData.Static11));
                        if (staticVariablesData.Static11 == null)
                            command.Parameters[10].Value = Convert.DBNull;
                        command.Parameters.Add(new SqlParameter("@static12", staticVariablesData.Static12));
                        if (staticVariablesData.Static12 == null)
                            command.Parameters[11].Value = Convert.DBNull;
                        command.Parameters.Add(new SqlParameter("@static13", staticVariablesData.Static13));
                        if (staticVariablesData.Static13 == null)
                            command.Parameters[12].Value = Convert.DBNull;
                        command.Parameters.Add(new SqlParameter("@static14", staticVariablesData.Static14));
                        if (staticVariablesData.Static14 == null)
                            command.Parameters[13].Value = Convert.DBNull;
                        command.Parameters.Add(new SqlParameter("@static15", staticVariablesData.Static15));
                        if (staticVariablesData.Static15 == null)
                            command.Parameters[14].Value = Convert.DBNull;
                        command.Parameters.Add(new SqlParameter("@static16", staticVariablesData.Static16));
                        if (staticVariablesData.Static16 == null)
                            command.Parameters[15].Value = Convert.DBNull;
                        break;
                    case "GlobalVariables":
                        GlobalVariables globalVariablesData = obj as
                        GlobalVariables;
                        // textValues is never assigned here and stays empty from its
                        // initialization, so only the sixteen @global parameters exist and
                        // Parameters[0] to Parameters[15] are @global1 to @global16.
                        sqlcmd = "INSERT INTO " + table + " VALUES ( @global1,@global2,@global3,@global4,@global5,@global6,@global7,@global8,@global9,@global10,@global11,@global12,@global13,@global14,@global15,@global16 )";
                        command.CommandText = sqlcmd;
                        command.Parameters.Add(new SqlParameter("@global1", globalVariablesData.Global1));
                        if (globalVariablesData.Global1 == null)
                            command.Parameters[0].Value = Convert.DBNull;
                        command.Parameters.Add(new SqlParameter("@global2", globalVariablesData.Global2));
                        if (globalVariablesData.Global2 == null)
                            command.Parameters[1].Value = Convert.DBNull;
                        command.Parameters.Add(new SqlParameter("@global3", globalVariablesData.Global3));
                        if (globalVariablesData.Global3 == null)
                            command.Parameters[2].Value = Convert.DBNull;
                        command.Parameters.Add(new SqlParameter("@global4", globalVariablesData.Global4));
                        if (globalVariablesData.Global4 == null)
                            command.Parameters[3].Value = Convert.DBNull;
                        command.Parameters.Add(new SqlParameter("@global5", globalVariablesData.Global5));
                        if (globalVariablesData.Global5 == null)
                            command.Parameters[4].Value = Convert.DBNull;
                        command.Parameters.Add(new SqlParameter("@global6", globalVariablesData.Global6));
                        if (globalVariablesData.Global6 == null)
                            command.Parameters[5].Value = Convert.DBNull;
                        command.Parameters.Add(new SqlParameter("@global7", globalVariablesData.Global7));
                        if (globalVariablesData.Global7 == null)
                            command.Parameters[6].Value = Convert.DBNull;
                        command.Parameters.Add(new SqlParameter("@global8", globalVariablesData.Global8));
                        if (globalVariablesData.Global8 == null)
                            command.Parameters[7].Value = Convert.DBNull;
                        command.Parameters.Add(new SqlParameter("@global9", globalVariablesData.Global9));
                        if (globalVariablesData.Global9 == null)
                            command.Parameters[8].Value = Convert.DBNull;
                        command.Parameters.Add(new SqlParameter("@global10", globalVariablesData.Global10));
                        if (globalVariablesData.Global10 == null)
                            command.Parameters[9].Value = Convert.DBNull;
                        command.Parameters.Add(new SqlParameter("@global11", globalVariablesData.Global11));
                        if (globalVariablesData.Global11 == null)
                            command.Parameters[10].Value = Convert.DBNull;
                        command.Parameters.Add(new SqlParameter("@global12", globalVariablesData.Global12));
                        if (globalVariablesData.Global12 == null)
                            command.Parameters[11].Value = Convert.DBNull;
                        command.Parameters.Add(new SqlParameter("@global13", globalVariablesData.Global13));
                        if (globalVariablesData.Global13 == null)
                            command.Parameters[12].Value = Convert.DBNull;
                        command.Parameters.Add(new SqlParameter("@global14", globalVariablesData.Global14));
                        if (globalVariablesData.Global14 == null)
                            command.Parameters[13].Value = Convert.DBNull;
                        command.Parameters.Add(new SqlParameter("@global15", globalVariablesData.Global15));
                        if (globalVariablesData.Global15 == null)
                            command.Parameters[14].Value = Convert.DBNull;
                        command.Parameters.Add(new SqlParameter("@global16", globalVariablesData.Global16));
                        if (globalVariablesData.Global16 == null)
                            command.Parameters[15].Value = Convert.DBNull;
                        break;
                    // An unmatched table returns TableNotFound before the connection is opened;
                    // the finally block still runs but finds the connection closed, and
                    // NumberofRowsEffected keeps its default.
                    default: sqlInformaton.SqlError = SqlInformation.SqlExceptionType.TableNotFound;
                        return sqlInformaton;
                }
                #endregion
                // Runs after the switch so the text parameters follow the named ones in
                // Parameters; moving it earlier would make the index-based DBNull assignments
                // above hit @p parameters instead.
                AddTextParameters(command, textValues);
                // The connection is opened only after the command is fully built, so a failure
                // while reading obj happens before any connection is open.
                sqlcon.Open();
                // ExecuteNonQuery returns the count of rows the INSERT affected; for a single-row
                // VALUES insert this is normally 1.
                sqlInformaton.NumberofRowsEffected = command.ExecuteNonQuery();
                sqlcon.Close();
                // Success is set only after ExecuteNonQuery returned, so an exception anywhere
                // above leaves SqlError to the catch blocks.
                sqlInformaton.SqlError = SqlInformation.SqlExceptionType.Success;
                return sqlInformaton;
            }
            catch (SqlException csqlex)
            {
                // Writes to a file the method at frame 1 of sTrace, the database and table names
                // and the exception's ToString text, which includes its stack trace.
                eventLogger.LogEvent(QuavovexEventLogger.QUAVOVEXEventLogger.LogType.Application,
                    QuavovexEventLogger.QUAVOVEXEventLogger.LogTargets.File,
                        " " + sTrace.GetFrame(1).GetMethod() +
                        " Databasesetup.AddDb" +
                        " " + " Database Name is " + databaseName +
                        ", Table name is " + table+
                        " -  " + csqlex.ToString()
                        );
                // getExceptiondetails turns the SQL Server error number into a SqlExceptionType,
                // and ExceptionMessage keeps the server's message for the caller.
                sqlInformaton.SqlError = getExceptiondetails(csqlex.Number);
                sqlInformaton.ExceptionMessage = csqlex.Message;
                // If the failure came from ExecuteNonQuery the connection is still open and is
                // closed here; if it came from Open, State is not Open and nothing is closed.
                if (sqlcon.State == ConnectionState.Open)
                {
                    sqlcon.Close();
                }
                return sqlInformaton;
            }
            catch (Exception ex)
            {
                // Catches everything that is not a SqlException inside the try, such as the
                // NullReferenceException a mismatched obj produces.
                eventLogger.LogEvent(QuavovexEventLogger.QUAVOVEXEventLogger.LogType.Application,
                    QuavovexEventLogger.QUAVOVEXEventLogger.LogTargets.File,
                        " " + sTrace.GetFrame(1).GetMethod() +
                        " Databasesetup.AddDb " +
                        " Database Name is " + databaseName +
                        ", Table name is " + table +
                        " -  " + ex.ToString()
                        );
                // The code is Others whatever the exception type; only the message tells the
                // caller what went wrong.
                sqlInformaton.SqlError = SqlInformation.SqlExceptionType.Others;
                sqlInformaton.ExceptionMessage = ex.Message;
                if (sqlcon.State == ConnectionState.Open)
                {
                    sqlcon.Close();
                }
                return sqlInformaton;
            }
            finally
            {
                // finally runs after every return in the try and catch blocks, so the connection
                // is closed on each path that opened it, and the State check skips Close when it
                // is already closed.
                if (sqlcon.State == ConnectionState.Open)
                {
                    sqlcon.Close();
                }
            }
        }

        /// <summary>
        /// Adds the values as text parameters @p0, @p1, ... in the order given
        /// </summary>
        private static void AddTextParameters(SqlCommand command, params object[] values)
        {
            // The array index becomes the name suffix, so item 0 is @p0, item 1 is @p1 and so on;
            // a @p placeholder in CommandText without a matching item makes the server reject the
            // statement.
            for (int index = 0; index < values.Length; index++)
            {
                // Convert.ToString returns an empty string for null, so a null property is stored
                // as an empty string, never NULL; AddWithValue infers the type from the string, so
                // every @p value is sent as text whatever the property's type, for example an int
                // 5 as the string 5.
                command.Parameters.AddWithValue("@p" + index, Convert.ToString(values[index]));
            }
        }
    }
}
