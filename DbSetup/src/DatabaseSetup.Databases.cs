using System;
using System.Data;
using System.Data.SqlClient;
using NbsEventLogger;

namespace DbSetup
{
    public partial class DatabaseSetup
    {
        /// <summary>
        /// Table names as the callers spell them. Each gives the real table name, because the string is both the
        /// SQL table name and the key of the switch in AddDb/GetDb/UpdateDb.
        /// </summary>
        public static class DatabaseTables
        {
            public const string Alarm = "Alarm", Batch = "Batch", BatchView = "BatchView", BCVersion = "BCVersion", EFT = "EFT",
                Email = "Email", Equipment = "Equipment", EventLog = "EventLog", Loops = "Loops", Program = "Program",
                Recipe = "Recipe", RunningBatches = "RunningBatches", SecurityVariables = "SecurityVariables",
                Synoptic = "Synoptic", Trend = "Trend", UserDefinedEventLog = "UserDefinedEventLog";
            public const string BatchDB = Batch, LoopDatabase = Loops, ProgramDatabase = Program, EquipmentDatabase = Equipment,
                RecipeDatabase = Recipe, EventLogTable = EventLog, EventLogs = EventLog, EventsLog = EventLog,
                tblEventLogHeader = EventLog, BCDemoVersionTable = BCVersion, UserDefinedLog = UserDefinedEventLog,
                BatchStatus = EFT;
            /// <summary>No such table exists; calls with it report TableNotFound.</summary>
            public const string LoopProgramLink = "LoopProgramLink";
        }

        /// <summary>
        /// The tables of both kinds of database: "*" in both, "R" only in a recipe database, "B" only in a batch
        /// database. Column types: id = identity key, n = numeric, s/t = short/long text, f = float, i = int,
        /// b = bit, d = datetime, k = numeric key without identity, r = RecipeID, only in the recipe database.
        /// </summary>
        private static readonly string[,] schema =
        {
            { "*", "Loops", "LoopID:id UserName:s LoopName:s AliasName:s InitialSetpoint:f EquipmentID:n OPCServerTagIDSP:s OPCServerTagIDPV:s OPCServerTagIDOUT:s OPCServerTagIDMODE:s OPCServerTagIDUNITS:s InActive:b LoopShutdownable:b LoopShutdown:b RecipeID:r OPCServerTagIDP:s OPCServerTagIDI:s OPCServerTagIDD:s OPCServerTagIDDB:s OPCServerTagIDCM:s OPCServerTagIDTotal:s OPCServerTagIDSPL:s OPCServerTagIDSPH:s Unused1:s Unused2:s Unused3:s Unused4:s Unused5:s" },
            { "*", "Email", "EmailID:id EmailTo:s SMTPServer:s UserName:s Password:s EmailFrom:s PortNumber:i Col1:s Col2:s RecipeID:r" },
            { "*", "Equipment", "EquipmentID:id EquipmentName:s UserName:s Description:s ConnectionID:i OPCServer:s CtrlVer:s Name:s Type:s Lock:s SoftVer:s DeviceLockable:b Locked:b RecipeID:r" },
            { "*", "Trend", "RecordID:id TrendID:n TrendPos:i TrendViewName:s LoopID:n Param:s Format:s DisplayHigh:f DisplayLow:f StartTime:i EndTime:i Color:s RecipeID:r" },
            { "*", "Alarm", "AlarmID:id LoopID:n Type:s LoLoLim:f LoLim:f HiHiLim:f HiLim:f LoShutdownlist:s HiShutdownlist:s Priority:s Enable:b Audible:b UserName:s RecipeID:r" },
            { "*", "Synoptic", "RecordID:id SynopticID:n SynopticViewName:s Element:s LoopID:n Param:s Format:s X1:i Y1:i X2:i Y2:i DisplayHigh:f DisplayLow:f Color:s UserName:s RecipeID:r" },
            { "*", "Program", "RecordID:id ProgramID:n ProgramViewName:s Element:s LoopID1:n LoopID2:n Param1:s Param2:s X1:i Y1:i X2:i Y2:i Input1:i Input2:i Input3:i Input4:i Active:b Value:f ProgramText:t Comments:t ErrorText:t RecipeID:r" },
            { "*", "Security", "SecurityID:id UserName:s AccessLevel:s RecipeID:r" },
            // The reader and UpdateDb(object) take ProgramID from column 0, so the identity comes last.
            { "*", "BatchView", "ProgramID:n SynopticID:n TrendID:n AlarmID:n RecipeID:r BatchViewID:id" },
            { "*", "Batch", "BatchID:id BatchName:s Description:t RecipeID:n DataLogInterval:i Owner:s DateTime:d DisplayDecimalHours:b FolderID:n" },
            { "*", "EventLog", "EventID:id TimeStamp:d Description:t Value:f UserName:s Comments:t" },
            { "*", "StaticVariables", "RecordID:id ElementID:n Static1:f Static2:f Static3:f Static4:f Static5:f Static6:f Static7:f Static8:f Static9:f Static10:f Static11:f Static12:f Static13:f Static14:f Static15:f Static16:f" },
            { "*", "GlobalVariables", "RecordID:id Global1:f Global2:f Global3:f Global4:f Global5:f Global6:f Global7:f Global8:f Global9:f Global10:f Global11:f Global12:f Global13:f Global14:f Global15:f Global16:f" },
            { "R", "Folder", "FolderID:id Name:s Description:t ParentFolderID:n IsBatch:b" },
            { "R", "BCVersion", "BCVersionID:id BCVersionName:s TimeRemaining:i" },
            { "R", "Recipe", "RecipeID:id RecipeName:s Description:t UsedInBatch:b Owner:s DateTime:d FolderID:n" },
            { "R", "RunningBatches", "BatchID:k BatchName:s Running:b" },
            { "R", "SecurityVariables", "SecurityVariableID:id LogOffTime:s SecurityEnabled:b" },
            { "B", "DataLog", "DataLogID:id LoopID:n Datetime:d Setpoint:f PV:f Output:f Mode:s Units:s Proportional:f Integral:f Derivative:f Deadband:f ControlMode:f Totalizer:f SPL:f SPH:f Unused1:f Unused2:f Unused3:f Unused4:f Unused5:f" },
            { "B", "AlarmLog", "AlarmLogID:id AlarmID:n LoopID:n Type:s Activity:s Datetime:d Value:f Acknowledgedby:s" },
            { "B", "EFT", "EFTID:id StartTime:d EndTime:d Assumed:b" },
            { "B", "UserDefinedEventLog", "EventID:id TimeStamp:d UserName:s Comments:t" },
        };

        /// <summary>
        /// Creates the database (kind "Recipe" for RecipeDatabase, "Batch" for a batch) with all its tables.
        /// An existing database is kept; its first existing table gives TableAlreadyExist.
        /// </summary>
        public SqlInformation CreateDb(string databaseName, string kind)
        {
            return MakeDb(databaseName, kind, false);
        }

        /// <summary>
        /// Checks a database and adds the tables it lacks. A missing recipe database is created; a missing batch
        /// database is reported (CouldNotOpenDB). NoError when the database is usable.
        /// </summary>
        public SqlInformation TroubleshootDb(string databaseName, string kind)
        {
            return MakeDb(databaseName, kind, true);
        }

        private SqlInformation MakeDb(string databaseName, string kind, bool keepExistingTables)
        {
            bool recipe = kind == "Recipe";
            if (recipe || !keepExistingTables)
            {
                SqlInformation created = Execute("master", "CREATE DATABASE " + new SqlCommandBuilder().QuoteIdentifier(databaseName));
                if (created.SqlError != SqlInformation.SqlExceptionType.Success && created.SqlError != SqlInformation.SqlExceptionType.DatabaseAlreadyExists)
                    return created;
            }
            for (int t = 0; t < schema.GetLength(0); t++)
            {
                if (schema[t, 0] != "*" && schema[t, 0] != (recipe ? "R" : "B"))
                    continue;
                string columns = "";
                foreach (string column in schema[t, 2].Split(' '))
                {
                    string[] c = column.Split(':');
                    if (c[1] == "r" && !recipe)
                        continue;
                    columns += (columns.Length > 0 ? ", " : "") + "[" + c[0] + "] " + ColumnTypes[c[1]];
                }
                SqlInformation info = Execute(databaseName, "CREATE TABLE " + schema[t, 1] + " (" + columns + ")");
                if (info.SqlError == SqlInformation.SqlExceptionType.Success && schema[t, 1] == "Alarm" && !recipe)
                    // Each loop can have only one alarm of each type (AlarmSetupFrm reports this error as Alarm).
                    info = Execute(databaseName, "CREATE UNIQUE INDEX IX_Alarm_LoopType ON Alarm (LoopID, Type)");
                if (info.SqlError != SqlInformation.SqlExceptionType.Success && !(keepExistingTables && info.SqlError == SqlInformation.SqlExceptionType.TableAlreadyExist))
                    return info;
            }
            return new SqlInformation { SqlError = SqlInformation.SqlExceptionType.Success };
        }

        private static readonly System.Collections.Generic.Dictionary<string, string> ColumnTypes = new System.Collections.Generic.Dictionary<string, string>
        {
            { "id", "numeric(18,0) IDENTITY(1,1) PRIMARY KEY" }, { "k", "numeric(18,0) PRIMARY KEY" }, { "n", "numeric(18,0)" },
            { "r", "numeric(18,0)" }, { "s", "nvarchar(255)" }, { "t", "nvarchar(4000)" }, { "f", "float" }, { "i", "int" },
            { "b", "bit" }, { "d", "datetime" },
        };

        /// <summary>
        /// The live status table of a running batch, one row per loop, filled by the data logger. Readers take
        /// columns by position: 0 LoopID, 1 Loop Name, 2 SP, 3 PV, 9 ControlMode, 11 Deadband, 12-14 P, I, D.
        /// </summary>
        public void CreateCurrentStatusDT(DataTable dataTable)
        {
            dataTable.Columns.Add("LoopID", typeof(decimal));
            dataTable.Columns.Add("Loop Name", typeof(string));
            foreach (string name in new[] { "SP", "PV", "Output" })
                dataTable.Columns.Add(name, typeof(float));
            foreach (string name in new[] { "Mode", "Units", "Quality" })
                dataTable.Columns.Add(name, typeof(string));
            dataTable.Columns.Add("Time Stamp", typeof(DateTime));
            foreach (string name in new[] { "ControlMode", "Totalizer", "Deadband", "Proportional", "Integral", "Derivative", "SPL", "SPH", "Unused1" })
                dataTable.Columns.Add(name, typeof(float));
        }

        /// <summary>The active alarms of a running batch, filled by AlarmCheck.</summary>
        public void CreateCurrentAlarmsDT(DataTable dataTable)
        {
            dataTable.Columns.Add("AlarmID", typeof(decimal));
            dataTable.Columns.Add("LoopID", typeof(decimal));
            dataTable.Columns.Add("Loop Name", typeof(string));
            dataTable.Columns.Add("Type", typeof(string));
            dataTable.Columns.Add("Level", typeof(string));
            dataTable.Columns.Add("Value", typeof(float));
            dataTable.Columns.Add("TimeStamp", typeof(DateTime));
            dataTable.Columns.Add("LoopShutdown", typeof(string));
        }

        /// <summary>Fills the server's database list: DATABASE_NAME, DATABASE_SIZE (KB), REMARKS.</summary>
        public SqlInformation GetDatabaseInfo(DataTable dataTable)
        {
            return GetDb("EXEC sp_databases", dataTable, "master");
        }

        /// <summary>Backs the database up to folder + name + ".bak" (the folder ends in a separator).</summary>
        public SqlInformation DatabaseBackup(string databaseName, string folder)
        {
            return Execute("master", "BACKUP DATABASE " + new SqlCommandBuilder().QuoteIdentifier(databaseName) + " TO DISK = @disk WITH INIT",
                new SqlParameter("@disk", folder + databaseName + ".bak"));
        }

        /// <summary>Restores the database from folder + name + ".bak", replacing it if it exists.</summary>
        public SqlInformation DatabaseRestore(string databaseName, string folder)
        {
            SqlConnection.ClearAllPools();
            return Execute("master", "RESTORE DATABASE " + new SqlCommandBuilder().QuoteIdentifier(databaseName) + " FROM DISK = @disk WITH REPLACE",
                new SqlParameter("@disk", folder + databaseName + ".bak"));
        }

        public SqlInformation DatabaseDelete(string databaseName)
        {
            SqlConnection.ClearAllPools();
            return Execute("master", "DROP DATABASE " + new SqlCommandBuilder().QuoteIdentifier(databaseName));
        }

        /// <summary>Drops a batch's own database (its Batch row in RecipeDatabase is deleted by the caller).</summary>
        public SqlInformation DatabaseBatchDelete(string batchName)
        {
            return DatabaseDelete(batchName);
        }

        private SqlInformation Execute(string databaseName, string sql, params SqlParameter[] parameters)
        {
            SqlInformation info = new SqlInformation();
            using (SqlConnection connection = new SqlConnection(dataSource + ";database=" + databaseName + "; " + cs))
            {
                try
                {
                    SqlCommand command = new SqlCommand(sql, connection);
                    command.Parameters.AddRange(parameters);
                    connection.Open();
                    info.NumberofRowsEffected = command.ExecuteNonQuery();
                    info.SqlError = SqlInformation.SqlExceptionType.Success;
                }
                catch (SqlException e)
                {
                    eventLogger.LogEvent(NBSEventLogger.LogType.Error, NBSEventLogger.LogTargets.File, " Databasesetup.Execute Database Name is " + databaseName + " - " + sql + " - " + e.Message);
                    info.SqlError = getExceptiondetails(e.Number);
                    info.ExceptionMessage = e.Message;
                }
            }
            return info;
        }
    }
}
