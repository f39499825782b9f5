/*
 * Turns the rows of an open SqlDataReader into typed row objects for one named table and appends
 * them to an ArrayList the caller supplies. getArrayFromReader picks a branch by exact table name,
 * walks every result set and every row, and copies each column by fixed ordinal into a new object,
 * turning DBNull into null for nullable fields. When databaseName equals the shared recipeDatabase
 * field, several tables carry an extra RecipeID column that is read as well. The outcome comes
 * back in a SqlInformation holding a status and the list's final count; SQL and other failures are
 * logged through eventLogger and mapped to status values instead of being thrown.
 */
using System;
using System.Data;
using System.Data.SqlClient;
using System.Collections;
using System.Diagnostics;
using System.Net.Mail;
using System.Windows.Forms;
using QuavovexEventLogger;


namespace DbSetup
{
    public partial class DatabaseSetup
    {
        //Builds a table array and places it in the supplied list
        private SqlInformation getArrayFromReader(ArrayList al, SqlDataReader myReader, string databaseName, string table)
        {
            // Builds the status object that every exit path returns, since the method reports its
            // outcome through it rather than by throwing. The caller owns al and myReader. Rows
            // are appended to whatever al already holds, and the reader is neither closed nor
            // disposed here. On success it is left after its last result set; on a failure it is
            // left wherever the failure stopped it.
            SqlInformation retSql = new SqlInformation();
            // Both catch blocks below keep any rows already appended before the failure, so a
            // partial list can come back together with an error status.
            try
            {
                // The switch on table is an exact, case-sensitive string match, so "loops" or
                // "Loops " falls to the default branch and reads nothing. Each branch assumes the
                // query behind myReader selected that table's columns in exactly the order read
                // below, because every field is fetched by ordinal and not by name.
                switch (table)
                {
                    // Loops is the only table where the recipe column sits in the middle of the
                    // row, so every later ordinal is shifted.
                    case "Loops":
                        // The outer do/while moves through every result set the command produced,
                        // and the inner while reads every row of each one. Several result sets of
                        // the same shape are therefore all appended into the one list. An empty
                        // result set adds nothing, and the loop simply asks for the next one.
                        // Every branch below uses the same pattern.
                        do
                        {
                            while (myReader.Read()) // Process records
                            {
                                Loops r = new Loops();
                                // The ID is read as a decimal with no DBNull check, so the column
                                // must be a SQL decimal or numeric and must not be NULL. A NULL
                                // here throws and lands in the general catch with status Others.
                                r.LoopID = myReader.GetDecimal(0);
                                // Nullable text columns use this pattern: GetValue checks for
                                // DBNull first, so a NULL becomes a C# null instead of making
                                // GetString throw.
                                r.UserName = myReader.GetValue(1) is DBNull ? null : myReader.GetString(1);
                                r.LoopName = myReader.GetValue(2) is DBNull ? null : myReader.GetString(2);
                                r.AliasName = myReader.GetValue(3) is DBNull ? null : myReader.GetString(3);
                                // SqlDataReader.GetDouble does no conversion, so the column must
                                // be a SQL float. The double is then narrowed to float, which
                                // drops precision: 12.3456789012 is stored as about 12.345679. A
                                // NULL gives a null float?.
                                r.InitialSetpoint = myReader.GetValue(4) is DBNull ? (float?)null : (float)myReader.GetDouble(4);
                                r.EquipmentID = myReader.GetValue(5) is DBNull ? (decimal?)null : myReader.GetDecimal(5);
                                r.OPCServerTagSP = myReader.GetValue(6) is DBNull ? null : myReader.GetString(6);
                                r.OPCServerTagPV = myReader.GetValue(7) is DBNull ? null : myReader.GetString(7);
                                r.OPCServerTagOUT = myReader.GetValue(8) is DBNull ? null : myReader.GetString(8);
                                r.OPCServerTagMODE = myReader.GetValue(9) is DBNull ? null : myReader.GetString(9);
                                r.OPCServerTagUNITS = myReader.GetValue(10) is DBNull ? null : myReader.GetString(10);
                                // These three flags are read without a DBNull check, so these bit
                                // columns must be non-null in every row.
                                r.InActive = myReader.GetBoolean(11);
                                r.LoopShutdownable = myReader.GetBoolean(12);
                                r.LoopShutdown = myReader.GetBoolean(13);
                                // extra is the column shift caused by the recipe-only RecipeID
                                // column: 0 for other databases, 1 for the recipe database.
                                int extra = 0;
                                // databaseName is compared with the shared recipeDatabase field by
                                // ordinal string equality, and only an exact match turns on the
                                // extra column.
                                if (databaseName == recipeDatabase)
                                {
                                    extra = 1;
                                    // In the recipe database RecipeID occupies ordinal 14 and must
                                    // be a non-null decimal, which pushes everything after it one
                                    // place to the right.
                                    r.RecipeID = myReader.GetDecimal(14);
                                }
                                // Worked example: outside the recipe database OPCServerTagProp is
                                // ordinal 14 and Unused5 is ordinal 26, so the row needs 27
                                // columns. In the recipe database they become 15 and 27, and the
                                // row needs 28. A query with too few columns throws
                                // IndexOutOfRangeException, which the general catch handles.
                                r.OPCServerTagProp = myReader.GetValue(14 + extra) is DBNull ? null : myReader.GetString(14 + extra);
                                r.OPCServerTagIntegral = myReader.GetValue(15 + extra) is DBNull ? null : myReader.GetString(15 + extra);
                                r.OpcServerTagDerivative = myReader.GetValue(16 + extra) is DBNull ? null : myReader.GetString(16 + extra);
                                r.OPCServerTagDeadBand = myReader.GetValue(17 + extra) is DBNull ? null : myReader.GetString(17 + extra);
                                r.OPCServerTagControlMode = myReader.GetValue(18 + extra) is DBNull ? null : myReader.GetString(18 + extra);
                                r.OPCServerTagTotalizer = myReader.GetValue(19 + extra) is DBNull ? null : myReader.GetString(19 + extra);
                                r.OPCServerTagSPL = myReader.GetValue(20 + extra) is DBNull ? null : myReader.GetString(20 + extra);
                                r.OPCServerTagSPH = myReader.GetValue(21 + extra) is DBNull ? null : myReader.GetString(21 + extra);
                                r.Unused1 = myReader.GetValue(22 + extra) is DBNull ? null : myReader.GetString(22 + extra);
                                r.Unused2 = myReader.GetValue(23 + extra) is DBNull ? null : myReader.GetString(23 + extra);
                                r.Unused3 = myReader.GetValue(24 + extra) is DBNull ? null : myReader.GetString(24 + extra);
                                r.Unused4 = myReader.GetValue(25 + extra) is DBNull ? null : myReader.GetString(25 + extra);
                                r.Unused5 = myReader.GetValue(26 + extra) is DBNull ? null : myReader.GetString(26 + extra);
                                // Each row becomes a separate object appended at the end of al, so
                                // list order follows result-set order and then the reader's row
                                // order.
                                al.Add(r);
                            }
                        } while (myReader.NextResult());
                        break;
                    // Email rows map nine columns, ordinals 0 to 8. The recipe database adds
                    // RecipeID as a tenth column at ordinal 9, at the end of the row rather than
                    // in the middle as with Loops.
                    case "Email":
                        do
                        {
                            while (myReader.Read()) // Process records
                            {
                                Email r = new Email();
                                r.EmailID = myReader.GetDecimal(0);
                                r.EmailTo = myReader.GetValue(1) is DBNull ? null : myReader.GetString(1);
                                r.SMTPServer = myReader.GetValue(2) is DBNull ? null : myReader.GetString(2);
                                r.UserName = myReader.GetValue(3) is DBNull ? null : myReader.GetString(3);
                                r.Password = myReader.GetValue(4) is DBNull ? null : myReader.GetString(4);
                                r.EmailFrom = myReader.GetValue(5) is DBNull ? null : myReader.GetString(5);
                                // GetInt32 needs a SQL int column. The port may be NULL, unlike
                                // the ID.
                                r.PortNumber = myReader.GetValue(6) is DBNull ? (int?)null : myReader.GetInt32(6);
                                r.Col1 = myReader.GetValue(7) is DBNull ? null : myReader.GetString(7);
                                r.Col2 = myReader.GetValue(8) is DBNull ? null : myReader.GetString(8);
                                // When the database is not the recipe database, RecipeID is never
                                // assigned and keeps whatever default the Email type gives it.
                                if (databaseName == recipeDatabase)
                                {
                                    r.RecipeID = myReader.GetDecimal(9);
                                }
                                al.Add(r);
                            }
                        } while (myReader.NextResult());
                        break;
                    // Equipment rows have a required decimal ID, ten nullable columns (one int and
                    // nine strings), two required bit flags at ordinals 11 and 12, and then
                    // RecipeID at ordinal 13 only for the recipe database.
                    case "Equipment":
                        do
                        {
                            while (myReader.Read()) // Process records
                            {
                                Equipment r = new Equipment();
                                r.EquipmentID = myReader.GetDecimal(0);
                                r.EquipmentName = myReader.GetValue(1) is DBNull ? null : myReader.GetString(1);
                                r.UserName = myReader.GetValue(2) is DBNull ? null : myReader.GetString(2);
                                r.Description = myReader.GetValue(3) is DBNull ? null : myReader.GetString(3);
                                r.ConnectionID = myReader.GetValue(4) is DBNull ? (int?)null : myReader.GetInt32(4);
                                r.OPCServerName = myReader.GetValue(5) is DBNull ? null : myReader.GetString(5);
                                r.CtrlVer = myReader.GetValue(6) is DBNull ? null : myReader.GetString(6);
                                r.Name = myReader.GetValue(7) is DBNull ? null : myReader.GetString(7);
                                r.Type = myReader.GetValue(8) is DBNull ? null : myReader.GetString(8);
                                r.Lock = myReader.GetValue(9) is DBNull ? null : myReader.GetString(9);
                                r.SoftVer = myReader.GetValue(10) is DBNull ? null : myReader.GetString(10);
                                // DeviceLockable and Locked are required bits. A NULL in either
                                // aborts the whole read with status Others, and the rows read
                                // before it are kept.
                                r.DeviceLockable = myReader.GetBoolean(11);
                                r.Locked = myReader.GetBoolean(12);
                                if (databaseName == recipeDatabase)
                                {
                                    r.RecipeID = myReader.GetDecimal(13);
                                }
                                al.Add(r);
                            }
                        } while (myReader.NextResult());
                        break;
                    // Trend rows carry a record ID and a trend ID as decimals. Both are required,
                    // as are TrendPOS at ordinal 2 and LoopID at ordinal 4.
                    case "Trend":
                        do
                        {
                            while (myReader.Read()) // Process records
                            {
                                Trend r = new Trend();
                                r.RecordID = myReader.GetDecimal(0);
                                r.TrendID = myReader.GetDecimal(1);
                                r.TrendPOS = myReader.GetInt32(2);
                                r.TrendViewName = myReader.GetValue(3) is DBNull ? null : myReader.GetString(3);
                                r.LoopID = myReader.GetDecimal(4);
                                r.Param = myReader.GetValue(5) is DBNull ? null : myReader.GetString(5);
                                r.Format = myReader.GetValue(6) is DBNull ? null : myReader.GetString(6);
                                r.DisplayHigh = myReader.GetValue(7) is DBNull ? (float?)null : (float)myReader.GetDouble(7);
                                r.DisplayLow = myReader.GetValue(8) is DBNull ? (float?)null : (float)myReader.GetDouble(8);
                                // StartTime and EndTime are required int columns here, unlike the
                                // EFT branch, where fields with the same names are read as
                                // DateTime values.
                                r.StartTime = myReader.GetInt32(9);
                                r.EndTime = myReader.GetInt32(10);
                                r.Color = myReader.GetValue(11) is DBNull ? null : myReader.GetString(11);
                                if (databaseName == recipeDatabase)
                                {
                                    // RecipeID is the last column, ordinal 12, and is read only
                                    // for the recipe database.
                                    r.RecipeID = myReader.GetDecimal(12);
                                }
                                al.Add(r);
                            }
                        } while (myReader.NextResult());
                        break;
                    // Alarm rows hold four nullable float limits, read with the same
                    // GetDouble-then-narrow pattern, and two required bit flags.
                    case "Alarm":
                        do
                        {
                            while (myReader.Read()) // Process records
                            {
                                Alarm r = new Alarm();
                                r.AlarmID = myReader.GetDecimal(0);
                                r.LoopID = myReader.GetDecimal(1);
                                r.Type = myReader.GetValue(2) is DBNull ? null : myReader.GetString(2);
                                r.LoLoLim = myReader.GetValue(3) is DBNull ? (float?)null : (float)myReader.GetDouble(3);
                                r.LoLim = myReader.GetValue(4) is DBNull ? (float?)null : (float)myReader.GetDouble(4);
                                r.HiHiLim = myReader.GetValue(5) is DBNull ? (float?)null : (float)myReader.GetDouble(5);
                                r.HiLim = myReader.GetValue(6) is DBNull ? (float?)null : (float)myReader.GetDouble(6);
                                r.LoShutDownList = myReader.GetValue(7) is DBNull ? null : myReader.GetString(7);
                                r.HiShutDownList = myReader.GetValue(8) is DBNull ? null : myReader.GetString(8);
                                r.Priority = myReader.GetValue(9) is DBNull ? null : myReader.GetString(9);
                                // Enable and Audible are required bits. UserName follows them at
                                // ordinal 12, so RecipeID in the recipe database is ordinal 13.
                                r.Enable = myReader.GetBoolean(10);
                                r.Audible = myReader.GetBoolean(11);
                                r.UserName = myReader.GetValue(12) is DBNull ? null : myReader.GetString(12);
                                if (databaseName == recipeDatabase)
                                {
                                    r.RecipeID = myReader.GetDecimal(13);
                                }
                                al.Add(r);
                            }
                        } while (myReader.NextResult());
                        break;
                    // Security is the shortest row that depends on the database: an ID, two
                    // nullable strings, and RecipeID at ordinal 3 in the recipe database.
                    case "Security":
                        do
                        {
                            while (myReader.Read()) // Process records
                            {
                                Security r = new Security();
                                r.SecurityID = myReader.GetDecimal(0);
                                r.UserName = myReader.GetValue(1) is DBNull ? null : myReader.GetString(1);
                                r.AccessLevel = myReader.GetValue(2) is DBNull ? null : myReader.GetString(2);
                                if (databaseName == recipeDatabase)
                                {
                                    r.RecipeID = myReader.GetDecimal(3);
                                }
                                al.Add(r);
                            }
                        } while (myReader.NextResult());
                        break;
                    // Synoptic rows describe a positioned element. LoopID may be NULL here, while
                    // the four coordinates must be non-null ints.
                    case "Synoptic":
                        do
                        {
                            while (myReader.Read()) // Process records
                            {
                                Synoptic r = new Synoptic();
                                r.RecordID = myReader.GetDecimal(0);
                                r.SynopticID = myReader.GetDecimal(1);
                                r.SynopticViewName = myReader.GetValue(2) is DBNull ? null : myReader.GetString(2);
                                r.Element = myReader.GetValue(3) is DBNull ? null : myReader.GetString(3);
                                r.LoopID = myReader.GetValue(4) is DBNull ? (decimal?)null : myReader.GetDecimal(4);
                                r.Param = myReader.GetValue(5) is DBNull ? null : myReader.GetString(5);
                                r.Format = myReader.GetValue(6) is DBNull ? null : myReader.GetString(6);
                                // X1 to Y2 are read without DBNull checks, so one row with a NULL
                                // coordinate stops the read.
                                r.X1 = myReader.GetInt32(7);
                                r.Y1 = myReader.GetInt32(8);
                                r.X2 = myReader.GetInt32(9);
                                r.Y2 = myReader.GetInt32(10);
                                r.DisplayHigh = myReader.GetValue(11) is DBNull ? (float?)null : (float)myReader.GetDouble(11);
                                r.DisplayLow = myReader.GetValue(12) is DBNull ? (float?)null : (float)myReader.GetDouble(12);
                                r.Color = myReader.GetValue(13) is DBNull ? null : myReader.GetString(13);
                                r.UserName = myReader.GetValue(14) is DBNull ? null : myReader.GetString(14);
                                if (databaseName == recipeDatabase)
                                {
                                    // Fifteen columns come before RecipeID, so it is ordinal 15 in
                                    // the recipe database.
                                    r.RecipeID = myReader.GetDecimal(15);
                                }
                                al.Add(r);
                            }
                        } while (myReader.NextResult());
                        break;
                    // Program rows are the widest layout that depends on the database: 21 columns
                    // at ordinals 0 to 20, plus RecipeID at ordinal 21 in the recipe database.
                    case "Program":
                        do
                        {
                            while (myReader.Read()) // Process records
                            {
                                Program r = new Program();
                                r.RecordID = myReader.GetDecimal(0);
                                r.ProgramID = myReader.GetDecimal(1);
                                r.ProgramViewName = myReader.GetValue(2) is DBNull ? null : myReader.GetString(2);
                                r.Element = myReader.GetValue(3) is DBNull ? null : myReader.GetString(3);
                                // Both loop references and the four inputs may be NULL, while the
                                // coordinates and the Active flag are required.
                                r.LoopID1 = myReader.GetValue(4) is DBNull ? (decimal?)null : myReader.GetDecimal(4);
                                r.LoopID2 = myReader.GetValue(5) is DBNull ? (decimal?)null : myReader.GetDecimal(5);
                                r.Param1 = myReader.GetValue(6) is DBNull ? null : myReader.GetString(6);
                                r.Param2 = myReader.GetValue(7) is DBNull ? null : myReader.GetString(7);
                                r.X1 = myReader.GetInt32(8);
                                r.Y1 = myReader.GetInt32(9);
                                r.X2 = myReader.GetInt32(10);
                                r.Y2 = myReader.GetInt32(11);
                                r.Input1 = myReader.GetValue(12) is DBNull ? (int?)null : myReader.GetInt32(12);
                                r.Input2 = myReader.GetValue(13) is DBNull ? (int?)null : myReader.GetInt32(13);
                                r.Input3 = myReader.GetValue(14) is DBNull ? (int?)null : myReader.GetInt32(14);
                                r.Input4 = myReader.GetValue(15) is DBNull ? (int?)null : myReader.GetInt32(15);
                                r.Active = myReader.GetBoolean(16);
                                // Value is narrowed from double to float like the other floating
                                // columns in this method.
                                r.Value = myReader.GetValue(17) is DBNull ? (float?)null : (float)myReader.GetDouble(17);
                                r.ProgramText = myReader.GetValue(18) is DBNull ? null : myReader.GetString(18);
                                r.Comments = myReader.GetValue(19) is DBNull ? null : myReader.GetString(19);
                                r.ErrorText = myReader.GetValue(20) is DBNull ? null : myReader.GetString(20);
                                if (databaseName == recipeDatabase)
                                {
                                    r.RecipeID = myReader.GetDecimal(21);
                                }
                                al.Add(r);
                            }
                        } while (myReader.NextResult());
                        break;
                    // Folder, BCVersion, Recipe, SecurityVariables, Batch and RunningBatches read
                    // the same columns in every database. Of the branches from here to the end,
                    // only BatchView checks recipeDatabase.
                    case "Folder":
                        do
                        {
                            while (myReader.Read()) // Process records
                            {
                                Folder r = new Folder();
                                r.FolderID = myReader.GetDecimal(0);
                                r.Name = myReader.GetValue(1) is DBNull ? null : myReader.GetString(1);
                                r.Description = myReader.GetValue(2) is DBNull ? null : myReader.GetString(2);
                                // ParentFolderID is a required decimal, so every folder row must
                                // hold a value in that column rather than NULL.
                                r.ParentFolderID = myReader.GetDecimal(3);
                                r.IsBatch = myReader.GetBoolean(4);
                                al.Add(r);
                            }
                        } while (myReader.NextResult());
                        break;
                    case "BCVersion":
                        do
                        {
                            while (myReader.Read()) // Process records
                            {
                                BCVersion r = new BCVersion();
                                r.BCVersionID = myReader.GetDecimal(0);
                                r.BCVersionName = myReader.GetValue(1) is DBNull ? null : myReader.GetString(1);
                                // TimeRemaining is a required int column.
                                r.TimeRemaining = myReader.GetInt32(2);
                                al.Add(r);
                            }
                        } while (myReader.NextResult());
                        break;
                    // Recipe rows carry their own RecipeID at ordinal 0 as the key, not as an
                    // extra column for the recipe database.
                    case "Recipe":
                        do
                        {
                            while (myReader.Read()) // Process records
                            {
                                Recipe r = new Recipe();
                                r.RecipeID = myReader.GetDecimal(0);
                                r.RecipeName = myReader.GetValue(1) is DBNull ? null : myReader.GetString(1);
                                r.Description = myReader.GetValue(2) is DBNull ? null : myReader.GetString(2);
                                r.UsedInBatch = myReader.GetBoolean(3);
                                r.Owner = myReader.GetValue(4) is DBNull ? null : myReader.GetString(4);
                                // GetDateTime needs a non-null SQL date/time column, and there is
                                // no DBNull check on it.
                                r.DateTime = myReader.GetDateTime(5);
                                r.FolderID = myReader.GetDecimal(6);
                                al.Add(r);
                            }
                        } while (myReader.NextResult());
                        break;
                    // SecurityVariables reads LogOffTime as a nullable string, not as a number.
                    case "SecurityVariables":
                        do
                        {
                            while (myReader.Read()) // Process records
                            {
                                SecurityVariables r = new SecurityVariables();
                                r.SecurityVariableID = myReader.GetDecimal(0);
                                r.LogOffTime = myReader.GetValue(1) is DBNull ? null : myReader.GetString(1);
                                r.SecurityEnabled = myReader.GetBoolean(2);
                                al.Add(r);
                            }
                        } while (myReader.NextResult());
                        break;
                    // Batch refers to a recipe through a required RecipeID at ordinal 3 and to a
                    // folder at ordinal 8. Neither depends on the database name.
                    case "Batch":
                        do
                        {
                            while (myReader.Read()) // Process records
                            {
                                Batch r = new Batch();
                                r.BatchID = myReader.GetDecimal(0);
                                r.BatchName = myReader.GetValue(1) is DBNull ? null : myReader.GetString(1);
                                r.Description = myReader.GetValue(2) is DBNull ? null : myReader.GetString(2);
                                r.RecipeID = myReader.GetDecimal(3);
                                r.DataLogInterval = myReader.GetValue(4) is DBNull ? (int?)null : myReader.GetInt32(4);
                                r.Owner = myReader.GetValue(5) is DBNull ? null : myReader.GetString(5);
                                r.DateTime = myReader.GetDateTime(6);
                                r.DisplayDecimalHours = myReader.GetBoolean(7);
                                r.FolderID = myReader.GetDecimal(8);
                                al.Add(r);
                            }
                        } while (myReader.NextResult());
                        break;
                    // RunningBatches needs only three columns: a batch ID, a nullable name and a
                    // required Running bit.
                    case "RunningBatches":
                        do
                        {
                            while (myReader.Read()) // Process records
                            {
                                RunningBatches r = new RunningBatches();
                                r.BatchID = myReader.GetDecimal(0);
                                r.BatchName = myReader.GetValue(1) is DBNull ? null : myReader.GetString(1);
                                r.Running = myReader.GetBoolean(2);
                                al.Add(r);
                            }
                        } while (myReader.NextResult());
                        break;
                    // BatchView holds four required decimal IDs and, in the recipe database,
                    // RecipeID at ordinal 4.
                    case "BatchView":
                        do
                        {
                            while (myReader.Read()) // Process records
                            {
                                BatchView r = new BatchView();
                                r.ProgramID = myReader.GetDecimal(0);
                                r.SynopticID = myReader.GetDecimal(1);
                                r.TrendID = myReader.GetDecimal(2);
                                r.AlarmID = myReader.GetDecimal(3);
                                if (databaseName == recipeDatabase)
                                {
                                    r.RecipeID = myReader.GetDecimal(4);
                                }
                                al.Add(r);
                            }
                        } while (myReader.NextResult());
                        break;
                    // Every event row needs a non-null decimal ID and timestamp. The remaining
                    // four columns may be NULL.
                    case "EventLog":
                        do
                        {
                            while (myReader.Read()) // Process records
                            {
                                EventLog r = new EventLog();
                                r.EventID = myReader.GetDecimal(0);
                                r.TimeStamp = myReader.GetDateTime(1);
                                r.Description = myReader.GetValue(2) is DBNull ? null : myReader.GetString(2);
                                r.Value = myReader.GetValue(3) is DBNull ? (float?)null : (float)myReader.GetDouble(3);
                                r.UserName = myReader.GetValue(4) is DBNull ? null : myReader.GetString(4);
                                r.Comments = myReader.GetValue(5) is DBNull ? null : myReader.GetString(5);
                                al.Add(r);
                            }
                        } while (myReader.NextResult());
                        break;
                    // UserDefinedEventLog has the event layout without Description and Value: ID,
                    // timestamp, and then two nullable strings.
                    case "UserDefinedEventLog":
                        do
                        {
                            while (myReader.Read()) // Process records
                            {
                                UserDefinedEventLog r = new UserDefinedEventLog();
                                r.EventID = myReader.GetDecimal(0);
                                r.TimeStamp = myReader.GetDateTime(1);
                                r.UserName = myReader.GetValue(2) is DBNull ? null : myReader.GetString(2);
                                r.Comments = myReader.GetValue(3) is DBNull ? null : myReader.GetString(3);
                                al.Add(r);
                            }
                        } while (myReader.NextResult());
                        break;
                    // DataLog rows need a non-null LoopID and timestamp. From ordinal 3 onwards
                    // there are sixteen nullable floats and two nullable strings, Mode and Units
                    // at ordinals 6 and 7.
                    case "DataLog":
                        do
                        {
                            while (myReader.Read()) // Process records
                            {
                                DataLog r = new DataLog();
                                r.DataLogID = myReader.GetDecimal(0);
                                r.LoopID = myReader.GetDecimal(1);
                                r.Datetime = myReader.GetDateTime(2);
                                r.SP = myReader.GetValue(3) is DBNull ? (float?)null : (float)myReader.GetDouble(3);
                                r.PV = myReader.GetValue(4) is DBNull ? (float?)null : (float)myReader.GetDouble(4);
                                r.Output = myReader.GetValue(5) is DBNull ? (float?)null : (float)myReader.GetDouble(5);
                                r.Mode = myReader.GetValue(6) is DBNull ? null : myReader.GetString(6);
                                r.Units = myReader.GetValue(7) is DBNull ? null: myReader.GetString(7);
                                r.Proportional = myReader.GetValue(8) is DBNull ? (float?)null : (float)myReader.GetDouble(8);
                                r.Integral = myReader.GetValue(9) is DBNull ? (float?)null : (float)myReader.GetDouble(9);
                                r.Derivative = myReader.GetValue(10) is DBNull ? (float?)null : (float)myReader.GetDouble(10);
                                r.Deadband = myReader.GetValue(11) is DBNull ? (float?)null : (float)myReader.GetDouble(11);
                                r.ControlMode = myReader.GetValue(12) is DBNull ? (float?)null : (float)myReader.GetDouble(12);
                                r.Totalizer = myReader.GetValue(13) is DBNull ? (float?)null : (float)myReader.GetDouble(13);
                                r.SPL = myReader.GetValue(14) is DBNull ? (float?)null : (float)myReader.GetDouble(14);
                                r.SPH = myReader.GetValue(15) is DBNull ? (float?)null : (float)myReader.GetDouble(15);
                                r.Unused1 = myReader.GetValue(16) is DBNull ? (float?)null : (float)myReader.GetDouble(16);
                                r.Unused2 = myReader.GetValue(17) is DBNull ? (float?)null : (float)myReader.GetDouble(17);
                                r.Unused3 = myReader.GetValue(18) is DBNull ? (float?)null : (float)myReader.GetDouble(18);
                                r.Unused4 = myReader.GetValue(19) is DBNull ? (float?)null : (float)myReader.GetDouble(19);
                                r.Unused5 = myReader.GetValue(20) is DBNull ? (float?)null : (float)myReader.GetDouble(20);
                                al.Add(r);
                            }
                        } while (myReader.NextResult());
                        break;
                    // AlarmLog rows need non-null IDs, timestamp and value, while Type, Activity
                    // and AcknowledgeBy may be NULL.
                    case "AlarmLog":
                        do
                        {
                            while (myReader.Read()) // Process records
                            {
                                AlarmLog r = new AlarmLog();
                                r.AlarmLogID = myReader.GetDecimal(0);
                                r.AlarmID = myReader.GetDecimal(1);
                                r.LoopID = myReader.GetDecimal(2);
                                r.Type = myReader.GetValue(3) is DBNull ? null : myReader.GetString(3);
                                r.Activity = myReader.GetValue(4) is DBNull ? null : myReader.GetString(4);
                                r.Datetime = myReader.GetDateTime(5);
                                // Unlike the float fields elsewhere, Value has no DBNull check, so
                                // a NULL in this column stops the read with status Others.
                                r.Value = (float)myReader.GetDouble(6);
                                r.AcknowledgeBy = myReader.GetValue(7) is DBNull ? null : myReader.GetString(7);
                                al.Add(r);
                            }
                        } while (myReader.NextResult());
                        break;
                    // EFT reads StartTime and EndTime as required DateTime values and Assumed as a
                    // required bit.
                    case "EFT":
                        do
                        {
                            while (myReader.Read()) // Process records
                            {
                                EFT r = new EFT();
                                r.EFTID = myReader.GetDecimal(0);
                                r.StartTime = myReader.GetDateTime(1);
                                r.EndTime = myReader.GetDateTime(2);
                                r.Assumed = myReader.GetBoolean(3);
                                al.Add(r);
                            }
                        } while (myReader.NextResult());
                        break;
                    // StaticVariables rows are a record ID, an element ID and sixteen nullable
                    // floats at ordinals 2 to 17.
                    case "StaticVariables":
                        do
                        {
                            while (myReader.Read()) // Process records
                            {
                                StaticVariables r = new StaticVariables();
                                r.RecordID = myReader.GetDecimal(0);
                                r.ElementID = myReader.GetDecimal(1);
                                r.Static1 = (myReader.GetValue(2) is DBNull ? (float?)null : (float)myReader.GetDouble(2));
                                r.Static2 = (myReader.GetValue(3) is DBNull ? (float?)null : (float)myReader.GetDouble(3));
                                r.Static3 = (myReader.GetValue(4) is DBNull ? (float?)null : (float)myReader.GetDouble(4));
                                r.Static4 = (myReader.GetValue(5) is DBNull ? (float?)null : (float)myReader.GetDouble(5));
                                r.Static5 = (myReader.GetValue(6) is DBNull ? (float?)null : (float)myReader.GetDouble(6));
                                r.Static6 = (myReader.GetValue(7) is DBNull ? (float?)null : (float)myReader.GetDouble(7));
                                r.Static7 = (myReader.GetValue(8) is DBNull ? (float?)null : (float)myReader.GetDouble(8));
                                r.Static8 = (myReader.GetValue(9) is DBNull ? (float?)null : (float)myReader.GetDouble(9));
                                r.Static9 = (myReader.GetValue(10) is DBNull ? (float?)null : (float)myReader.GetDouble(10));
                                r.Static10 = (myReader.GetValue(11) is DBNull ? (float?)null : (float)myReader.GetDouble(11));
                                r.Static11 = (myReader.GetValue(12) is DBNull ? (float?)null : (float)myReader.GetDouble(12));
                                r.Static12 = (myReader.GetValue(13) is DBNull ? (float?)null : (float)myReader.GetDouble(13));
                                r.Static13 = (myReader.GetValue(14) is DBNull ? (float?)null : (float)myReader.GetDouble(14));
                                r.Static14 = (myReader.GetValue(15) is DBNull ? (float?)null : (float)myReader.GetDouble(15));
                                r.Static15 = (myReader.GetValue(16) is DBNull ? (float?)null : (float)myReader.GetDouble(16));
                                r.Static16 = (myReader.GetValue(17) is DBNull ? (float?)null : (float)myReader.GetDouble(17));
                                al.Add(r);
                            }
                        } while (myReader.NextResult());
                        break;
                    // GlobalVariables rows have only the record ID before the sixteen nullable
                    // floats, so Global1 to Global16 sit at ordinals 1 to 16.
                    case "GlobalVariables":
                        do
                        {
                            while (myReader.Read()) // Process records
                            {
                                GlobalVariables r = new GlobalVariables();
                                r.RecordID = myReader.GetDecimal(0);
                                r.Global1 = (myReader.GetValue(1) is DBNull ? (float?)null : (float)myReader.GetDouble(1));
                                r.Global2 = (myReader.GetValue(2) is DBNull ? (float?)null : (float)myReader.GetDouble(2));
                                r.Global3 = (myReader.GetValue(3) is DBNull ? (float?)null : (float)myReader.GetDouble(3));
                                r.Global4 = (myReader.GetValue(4) is DBNull ? (float?)null : (float)myReader.GetDouble(4));
                                r.Global5 = (myReader.GetValue(5) is DBNull ? (float?)null : (float)myReader.GetDouble(5));
                                r.Global6 = (myReader.GetValue(6) is DBNull ? (float?)null : (float)myReader.GetDouble(6));
                                r.Global7 = (myReader.GetValue(7) is DBNull ? (float?)null : (float)myReader.GetDouble(7));
                                r.Global8 = (myReader.GetValue(8) is DBNull ? (float?)null : (float)myReader.GetDouble(8));
                                r.Global9 = (myReader.GetValue(9) is DBNull ? (float?)null : (float)myReader.GetDouble(9));
                                r.Global10 = (myReader.GetValue(10) is DBNull ? (float?)null : (float)myReader.GetDouble(10));
                                r.Global11 = (myReader.GetValue(11) is DBNull ? (float?)null : (float)myReader.GetDouble(11));
                                r.Global12 = (myReader.GetValue(12) is DBNull ? (float?)null : (float)myReader.GetDouble(12));
                                r.Global13 = (myReader.GetValue(13) is DBNull ? (float?)null : (float)myReader.GetDouble(13));
                                r.Global14 = (myReader.GetValue(14) is DBNull ? (float?)null : (float)myReader.GetDouble(14));
                                r.Global15 = (myReader.GetValue(15) is DBNull ? (float?)null : (float)myReader.GetDouble(15));
                                r.Global16 = (myReader.GetValue(16) is DBNull ? (float?)null : (float)myReader.GetDouble(16));
                                al.Add(r);
                            }
                        } while (myReader.NextResult());
                        break;

                    // Any table name not listed above ends here without touching the reader.
                    default:
                        retSql.SqlError = SqlInformation.SqlExceptionType.TableNotFound;
                        // The count is the list's current size, so it reports the objects the
                        // caller placed in al beforehand; nothing is added on this path.
                        retSql.NumberofRowsEffected = al.Count;
                        return retSql;
                }

                // NumberofRowsEffected is al.Count, the total list size, not the number of rows
                // read in this call. If al already held 3 objects and the reader supplied 5 rows,
                // the value is 8. It is 0 only when al started empty and no rows came back.
                retSql.NumberofRowsEffected = al.Count;
                // Success is set only after every result set has been read to the end.
                retSql.SqlError = SqlInformation.SqlExceptionType.Success;
                return retSql;
            }
            catch (SqlException ex)
            {
                // The log line names the method taken from frame 1 of the shared sTrace, along
                // with the database and table, and includes the full exception text. It is written
                // to the log file target.
                eventLogger.LogEvent(QUAVOVEXEventLogger.LogType.Error, QUAVOVEXEventLogger.LogTargets.LogFile, " " + sTrace.GetFrame(1).GetMethod() + " Databasesetup.getArrayFromReader  Database Name is " + databaseName + ", Table name is " + table + " -  " + ex.ToString());
                // getExceptiondetails turns the SQL Server error number into a SqlExceptionType,
                // and the message is kept for the caller. Rows appended before the error stay in
                // al and are counted.
                retSql.SqlError = getExceptiondetails(ex.Number);
                retSql.ExceptionMessage = ex.Message;
                retSql.NumberofRowsEffected = al.Count;
                return retSql;
            }
            catch (Exception e)
            {
                // Non-SQL failures are logged the same way. These include a NULL in a column read
                // without a DBNull check, a column of the wrong type, and an ordinal past the end
                // of the row.
                eventLogger.LogEvent(QUAVOVEXEventLogger.LogType.Error, QUAVOVEXEventLogger.LogTargets.LogFile, " " + sTrace.GetFrame(1).GetMethod() + " Databasesetup.getArrayFromReader  Database Name is " + databaseName + ", Table name is " + table + " -  " + e.ToString());
                // All of these map to the single status Others, and the exception message is the
                // only detail the caller gets back.
                retSql.SqlError = SqlInformation.SqlExceptionType.Others;
                retSql.NumberofRowsEffected = al.Count;
                retSql.ExceptionMessage = e.Message;
                return retSql;
            }
            finally
            {

            }
        }
    }
}
